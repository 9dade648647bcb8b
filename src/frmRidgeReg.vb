Option Compare Text

Public Class frmRidgeReg
    ''' <summary>
    ''' gnrec is the record count used by every fitter, copied from gs_recnumber(0) in set_gdata;
    ''' the local work arrays are all sized from it.
    ''' </summary>
    Dim gpage, gnrec As Integer      '現在のページ数と記録数
    Dim grecname() As String         ' 行の名前
    Dim gdata(,) As Double          ' データ
    Dim gmean() As Double           ' 変数の平均
    ''' <summary>
    ''' Population covariance matrix of all columns: mean of products minus product of means,
    ''' divided by n and not n-1. Index 0 is the target and 1..gs_varnumber-1 are predictors, so
    ''' gvarp(k,0) is the covariance of predictor k with the target.
    ''' </summary>
    Dim gvarp(,) As Double          ' 分散共分散行列
    Dim alimit As Double            '変数指定や値は指定範囲内にあるか
    ''' <summary>
    ''' Raw-scale coefficients: beta(0) is the intercept and beta(k) multiplies column k of gs_data,
    ''' so a prediction is beta(0) + Σ beta(k)·gs_data(row,k).
    ''' </summary>
    Dim beta() As Double
    ''' <summary>
    ''' sbeta(0) is set to 0 by every fitter; sbeta(k) equals beta(k)·sd(x_k)/sd(y).
    ''' </summary>
    Dim sbeta() As Double           ' 標準化回帰係数
    ''' <summary>
    ''' Fitted values from the full-data coefficients, one per record in gs_data order; cmdZan and
    ''' cmdScat read them.
    ''' </summary>
    Dim predict() As Double
    ''' <summary>
    ''' sigma2 is the residual sum of squares divided by n (ridge adds its penalty term); mcorrel is
    ''' the multiple R; mcollinear is det(cov)/Π var of the predictors.
    ''' </summary>
    Dim sigma2, mcollinear, mcorrel As Double     ' 誤差分散, 多重共線性INDEX
    ''' <summary>
    ''' Ridge penalty chosen by cross-validation, or the value typed in txtIta; set_ridgedata adds
    ''' ita·(record count) to the diagonal of the cross-product matrix.
    ''' </summary>
    Dim ita As Double                             ' リッジ回帰のη
    ''' <summary>
    ''' Number of components kept by PLS or principal-component regression: the count with the
    ''' smallest cross-validated error, or the fixed count from the text box.
    ''' </summary>
    Dim maxr As Integer                          ' PCAのカットオフ
    ''' <summary>
    ''' Direction matrix for the full-data component fit; column j holds the loadings of component j
    ''' over the standardized predictors.
    ''' </summary>
    Dim umat(,) As Double
    ''' <summary>
    ''' Scores of the full-data standardized predictors on the columns of umat; one row per record,
    ''' one column per component.
    ''' </summary>
    Dim rdata(,) As Double                       ' PCAデータ
    ''' <summary>
    ''' VIF per predictor for least squares, or per component score for PLS/PCR; -1 marks a
    ''' regression that mat_inv could not invert and is displayed as "∞".
    ''' </summary>
    Dim vif() As Double
    ''' <summary>
    ''' Cross-validated mean squared error per candidate: indexed by ita_step for ridge, and by the
    ''' component count mr for PLS/PCR.
    ''' </summary>
    Dim eval() As Double                         ' PLSの評価用
    ''' <summary>
    ''' Coefficient covariance matrix for least squares, including the intercept at index 0; its
    ''' diagonal gives the standard errors shown in cmdReg.
    ''' </summary>
    Dim bsigma(,) As Double                      ' 偏回帰分散共分散行列
    ''' <summary>
    ''' Out-of-fold prediction for each record, aligned with gs_data rows; -9.99999999E+99 marks
    ''' records whose fold could not be fitted.
    ''' </summary>
    Dim ypred() As Double                        ' 交差検証による予測
    ''' <summary>
    ''' Correlation between ypred and the observed target; the same -9.99999999E+99 sentinel marks
    ''' that it could not be computed.
    ''' </summary>
    Dim ccorrel As Double                        ' 交差検証での相関係数
    ''' <summary>
    ''' Fold number per record, from 0 to (number of groups - 1); a record is predicted by the model
    ''' fitted without its group.
    ''' </summary>
    Dim grp() As Integer                         ' 交差検証用
    ''' <summary>
    ''' Step between ridge candidates; candidate k tried is dit·(k+1).
    ''' </summary>
    Dim dit As Double                            ' リッジ回帰のdη
    ''' <summary>
    ''' ita_step at which the lowest ridge cross-validation error was found; used for early stopping
    ''' of the search.
    ''' </summary>
    Dim mval As Integer                          ' 最良値の場所
    ''' <summary>
    ''' Column count (target plus predictors) of the data used for the last fit; reset_data compares
    ''' the new data's column count against it.
    ''' </summary>
    Dim org_varnumber As Integer                 ' 元の変数の数　　新データ予測用
    ''' <summary>
    ''' 1 when every predictor cell of a new record is filled, 0 when any is blank; disp_zan_new
    ''' predicts only for rows with 1.
    ''' </summary>
    Dim use() As Integer
    ''' <summary>
    ''' Object so that a blank target can be held as "" next to numeric values.
    ''' </summary>
    Dim ynew() As Object
    ''' <summary>
    ''' Predictor values of new records, with predictor k in column k-1 so that beta(k) pairs with
    ''' xnew(row, k-1).
    ''' </summary>
    Dim xnew(,) As Double

    ''' <summary>
    ''' Constructing the form places it inside g_frmMDIAnalysis and shows it at once, so callers
    ''' only need New frmRidgeReg.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '
        ' このフォームを開いた時に、各種の処理をMDI子画面の中に収めて表示する。
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub

    ''' <summary>
    ''' Clearing the global reference lets other code detect that this form no longer exists.
    ''' </summary>
    Private Sub frmRidgeReg_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        '　このフォームを閉じた時に廃棄（Dispose)中なら、大域変数g_frmRidgeRegに’Nothing’を入れる。
        g_frmRidgeReg = Nothing
    End Sub

    Private Sub frmRidgeReg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '　この統計処理を起動した時にMDI中の右上の隅に表示する。
        Me.Top = 25
        ' Keeps a 25-pixel margin from the top and from the right edge of the MDI window.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' 使用する変数の設定を求めて使用する変数と色々設定する
        g_frmSt_Set = New frmSt_Set
    End Sub

    ''' <summary>
    ''' Runs the chosen fit and builds the statistics table. Rows 1..gs_varnumber-1 hold predictors,
    ''' the last row holds the intercept, and single-valued statistics sit in row 1 of the later
    ''' columns.
    ''' </summary>
    Private Sub cmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReg.Click
        ' エラーがあった時にはL1に飛ぶ様に指定する。
        On Error GoTo L1
        ' Default text shown if a runtime error reaches L1 before a helper has set a more specific
        ' message.
        g_message = "計算に問題があります。"

        Dim i, ires, imode As Integer

        ' 測定値の数値の記録されている、行と列を求める。
        imode = 4
        ' A return of 1 ends the handler without a message box, unlike failures of the later
        ' helpers.
        ires = stat_makedata(imode)
        If ires = 1 Then Exit Sub

        '
        ires = set_gdata()
        If ires = 1 Then GoTo L1
        ' reset_data later checks new data against this saved column count.
        org_varnumber = gs_varnumber 'set_regdataでgs_varnumberが修正されるので
        '
        If rdbReg.Checked = True Then
            ires = set_regdata()
            If ires = 1 Then GoTo L1
        Else
            If rdbRidge.Checked = True Then
                ires = set_ridgedata()
                If ires = 1 Then GoTo L1
            Else
                If rdbPLS.Checked = True Then
                    ires = set_PLSdata()
                    If ires = 1 Then GoTo L1
                Else
                    If rdbPComp.Checked = True Then
                        ires = set_pcompdata()
                        If ires = 1 Then GoTo L1
                    End If
                End If

            End If
        End If

        If rdbReg.Checked = True Then
            ' With p = gs_varnumber columns, rows 1..p-1 list predictors and row p the intercept,
            ' with headers in row 0; for p = 4, predictors use rows 1-3 and the intercept row 4.
            g_resgridrow = gs_varnumber

            g_resgridcol = 8
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "偏回帰係数"
            g_resgriddata(0, 2) = "標準誤差"
            g_resgriddata(0, 3) = "標準化係数"
            g_resgriddata(0, 4) = "VIF"
            g_resgriddata(0, 5) = "残差分散"
            g_resgriddata(0, 6) = "重相関R"
            g_resgriddata(0, 7) = "寄与率R^2"
            g_resgriddata(0, 8) = "交差検証R"

            g_resgriddata(0, 0) = gs_varname(0)
            For i = 0 To gs_varnumber - 2
                g_resgriddata(i + 1, 0) = gs_varname(i + 1)
                g_resgriddata(i + 1, 1) = beta(i + 1)
                ' The standard error is the square root of the bsigma diagonal; index i+1 matches
                ' beta because index 0 of bsigma belongs to the intercept column.
                g_resgriddata(i + 1, 2) = bsigma(i + 1, i + 1) ^ 0.5
                g_resgriddata(i + 1, 3) = sbeta(i + 1)
                ' vif is 0-based over predictors, so vif(i) belongs to table row i+1.
                If vif(i) = -1.0# Then
                    g_resgriddata(i + 1, 4) = "∞"
                Else
                    g_resgriddata(i + 1, 4) = vif(i)
                End If
            Next i
            g_resgriddata(gs_varnumber, 0) = "切片"
            g_resgriddata(gs_varnumber, 1) = beta(0)
            g_resgriddata(gs_varnumber, 2) = bsigma(0, 0) ^ 0.5
            g_resgriddata(gs_varnumber, 3) = sbeta(0)
            g_resgriddata(gs_varnumber, 4) = ""
            ' Statistics that have one value per model are written once, into row 1 of their
            ' column.
            g_resgriddata(1, 5) = sigma2
            g_resgriddata(1, 6) = mcorrel
            g_resgriddata(1, 7) = mcorrel ^ 2
            ' set_regdata stores this sentinel when mat_inv failed in any fold, and the cell is
            ' left blank.
            If ccorrel = -9.99999999E+99 Then
                g_resgriddata(1, 8) = ""
            Else
                g_resgriddata(1, 8) = ccorrel
            End If

            g_resgridautodecimal = False
            g_resgridcaption = "統計量（重回帰分析）"

            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 3, "0.0000")
            g_frmResultGrid.set_format(1, 4, g_resgridrow, 8, "0.000")
        Else
            If rdbRidge.Checked = True Then
                g_resgridrow = gs_varnumber

                g_resgridcol = 7
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                g_resgriddata(0, 0) = gs_varname(0)
                g_resgriddata(0, 1) = "偏回帰係数"
                g_resgriddata(0, 2) = "標準化係数"
                g_resgriddata(0, 3) = "残差分散"
                g_resgriddata(0, 4) = "重相関R"
                g_resgriddata(0, 5) = "寄与率R^2"
                g_resgriddata(0, 6) = "交差検証R"
                g_resgriddata(0, 7) = "最良η"

                ' The ridge step dit goes in row 2 under the chosen η, so that η can be read as a
                ' multiple of the step.
                g_resgriddata(2, 6) = "dη"
                g_resgriddata(2, 7) = Format(dit, "")

                g_resgriddata(0, 0) = gs_varname(0)
                For i = 0 To gs_varnumber - 2
                    g_resgriddata(i + 1, 0) = gs_varname(i + 1)
                    g_resgriddata(i + 1, 1) = beta(i + 1)
                    g_resgriddata(i + 1, 2) = sbeta(i + 1)
                Next i
                g_resgriddata(gs_varnumber, 0) = "切片"
                g_resgriddata(gs_varnumber, 1) = beta(0)
                g_resgriddata(gs_varnumber, 2) = sbeta(0)
                g_resgriddata(1, 3) = sigma2
                g_resgriddata(1, 4) = mcorrel
                g_resgriddata(1, 5) = mcorrel ^ 2
                ' set_ridgedata never writes the sentinel into ccorrel, so it is shown without a
                ' check.
                g_resgriddata(1, 6) = ccorrel
                g_resgriddata(1, 7) = ita

                g_resgridautodecimal = False
                g_resgridcaption = "統計量（リッジ回帰分析）"
                If Not IsNothing(g_frmResultGrid) Then
                    g_frmResultGrid.Dispose()
                End If
                g_frmResultGrid = New frmResultGrid
                g_frmResultGrid.set_format(1, 1, g_resgridrow, 2, "0.0000")
                g_frmResultGrid.set_format(1, 3, 1, 7, "0.000")
                g_frmResultGrid.set_format(2, 7, 2, 7, "0.0000")
            Else
                If rdbPLS.Checked Then
                    g_resgridrow = gs_varnumber


                    g_resgridcol = 8
                    ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                    g_resgriddata(0, 0) = gs_varname(0)
                    g_resgriddata(0, 1) = "偏回帰係数"
                    g_resgriddata(0, 2) = "標準化係数"
                    g_resgriddata(0, 3) = "r-VIF"
                    g_resgriddata(0, 4) = "残差分散"
                    g_resgriddata(0, 5) = "重相関R"
                    g_resgriddata(0, 6) = "寄与率R^2"
                    g_resgriddata(0, 7) = "交差検証R"
                    g_resgriddata(0, 8) = "自由度"

                    g_resgriddata(0, 0) = gs_varname(0)
                    For i = 0 To gs_varnumber - 2
                        g_resgriddata(i + 1, 0) = gs_varname(i + 1)
                        g_resgriddata(i + 1, 1) = beta(i + 1)
                        g_resgriddata(i + 1, 2) = sbeta(i + 1)
                    Next i
                    g_resgriddata(gs_varnumber, 0) = "切片"
                    g_resgriddata(gs_varnumber, 1) = beta(0)
                    g_resgriddata(gs_varnumber, 2) = sbeta(0)
                    ' After the For loop above, i equals gs_varnumber - 1, so i+1 is the intercept
                    ' row; with p = 4 the blank lands in row 4. With one component no VIF exists,
                    ' because set_vif needs at least two columns.
                    If maxr = 1 Then
                        g_resgriddata(i + 1, 3) = ""
                    Else
                        ' Rows 1..maxr of this column hold the VIFs of the component scores
                        ' 0..maxr-1 in component order, taken from set_vif on the score matrix.
                        For i = 0 To maxr - 1
                            If vif(i) = -1.0# Then
                                g_resgriddata(i + 1, 3) = "∞"

                            Else
                                g_resgriddata(i + 1, 3) = vif(i)
                            End If
                        Next i
                    End If

                    g_resgriddata(1, 4) = sigma2
                    g_resgriddata(1, 5) = mcorrel
                    g_resgriddata(1, 6) = mcorrel ^ 2
                    g_resgriddata(1, 7) = ccorrel
                    ' The component count chosen by cross-validation is reported under the
                    ' degrees-of-freedom heading.
                    g_resgriddata(1, 8) = maxr


                    g_resgridautodecimal = False
                    g_resgridcaption = "統計量（PLS回帰分析）"
                    If Not IsNothing(g_frmResultGrid) Then
                        g_frmResultGrid.Dispose()
                    End If
                    g_frmResultGrid = New frmResultGrid
                    g_frmResultGrid.set_format(1, 1, g_resgridrow, 2, "0.0000")
                    g_frmResultGrid.set_format(1, 3, g_resgridrow, 7, "0.000")
                Else
                    ' The principal-component layout matches the PLS one; only the fitter and the
                    ' caption differ.
                    If rdbPComp.Checked Then
                        g_resgridrow = gs_varnumber

                        g_resgridcol = 8
                        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                        g_resgriddata(0, 0) = gs_varname(0)
                        g_resgriddata(0, 1) = "偏回帰係数"
                        g_resgriddata(0, 2) = "標準化係数"
                        g_resgriddata(0, 3) = "r-VIF"
                        g_resgriddata(0, 4) = "残差分散"
                        g_resgriddata(0, 5) = "重相関R"
                        g_resgriddata(0, 6) = "寄与率R^2"
                        g_resgriddata(0, 7) = "交差検証R"
                        g_resgriddata(0, 8) = "自由度"

                        g_resgriddata(0, 0) = gs_varname(0)
                        For i = 0 To gs_varnumber - 2
                            g_resgriddata(i + 1, 0) = gs_varname(i + 1)
                            g_resgriddata(i + 1, 1) = beta(i + 1)
                            g_resgriddata(i + 1, 2) = sbeta(i + 1)
                        Next i
                        g_resgriddata(gs_varnumber, 0) = "切片"
                        g_resgriddata(gs_varnumber, 1) = beta(0)
                        g_resgriddata(gs_varnumber, 2) = sbeta(0)
                        ' As in the PLS branch, i here is gs_varnumber - 1 left over from the
                        ' loop, so the blank goes to the intercept row.
                        If maxr = 1 Then
                            g_resgriddata(i + 1, 3) = ""
                        Else
                            For i = 0 To maxr - 1
                                If vif(i) = -1.0# Then
                                    g_resgriddata(i + 1, 3) = "∞"

                                Else
                                    g_resgriddata(i + 1, 3) = vif(i)
                                End If
                            Next i
                        End If

                        g_resgriddata(1, 4) = sigma2
                        g_resgriddata(1, 5) = mcorrel
                        g_resgriddata(1, 6) = mcorrel ^ 2
                        g_resgriddata(1, 7) = ccorrel
                        g_resgriddata(1, 8) = maxr


                        g_resgridautodecimal = False
                        g_resgridcaption = "統計量（主成分回帰分析）"
                        If Not IsNothing(g_frmResultGrid) Then
                            g_frmResultGrid.Dispose()
                        End If
                        g_frmResultGrid = New frmResultGrid
                        g_frmResultGrid.set_format(1, 1, g_resgridrow, 2, "0.0000")
                        g_frmResultGrid.set_format(1, 3, g_resgridrow, 7, "0.000")
                    End If

                End If
            End If
        End If

        ' Leaves before L1 so that a successful run shows no message box.
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Least-squares fit on the centered covariance matrix. It computes the multicollinearity
    ''' index, the VIFs, coefficients, standardized coefficients, residual variance, R, the
    ''' coefficient covariance and the fitted values. It then refits on each cross-validation
    ''' training set to fill ypred and ccorrel, returning 0 on success and 1 with g_message set.
    ''' </summary>
    Private Function set_regdata() As Integer
        ' エラーがあった時にはL1に飛ぶ様に指定する。
        On Error GoTo L1

        Dim irec, ivar, ivar1, ires As Integer
        ' Predictor k (column k of gs_data) is stored at index k-1 in xdata, xvarp and xvvarp; the
        ' target goes to txdata.
        Dim txdata(gnrec - 1) As Double
        Dim xdata(gnrec - 1, gs_varnumber - 2) As Double
        Dim xmean As Double
        Dim xvarp(gs_varnumber - 2) As Double
        Dim xvvarp(gs_varnumber - 2, gs_varnumber - 2) As Double
        Dim vmatc(gs_varnumber - 2, gs_varnumber - 2) As Double
        ReDim beta(gs_varnumber - 1)
        ReDim sbeta(gs_varnumber - 1)
        Dim xv2(,) As Double, xm1 As Double, xm2 As Double
        Dim xv1(,) As Double
        Dim delta As Double

        Dim i, j As Integer
        '
        For irec = 0 To gnrec - 1
            txdata(irec) = CDbl(gs_data(irec, 0))
            For ivar = 0 To gs_varnumber - 2
                xdata(irec, ivar) = CDbl(gs_data(irec, ivar + 1))
            Next ivar
        Next irec
        xmean = gmean(0)
        For ivar = 0 To gs_varnumber - 2
            xvarp(ivar) = gmean(ivar + 1)
        Next ivar
        For ivar = 0 To gs_varnumber - 2
            For ivar1 = 0 To gs_varnumber - 2
                xvvarp(ivar, ivar1) = gvarp(ivar + 1, ivar1 + 1)
            Next ivar1
        Next ivar

        ' Design matrix with a leading column of ones. xv1 = XᵀX including the intercept is used
        ' only to build bsigma.
        ReDim xv2(gnrec - 1, gs_varnumber - 1)
        For irec = 0 To gnrec - 1
            For ivar = 0 To gs_varnumber - 1
                If ivar = 0 Then
                    xv2(irec, 0) = 1.0#
                Else
                    xv2(irec, ivar) = gs_data(irec, ivar)
                End If
            Next ivar
        Next irec
        ' xv1 is gs_varnumber × gs_varnumber: one row and column for the intercept plus one per
        ' predictor.
        ReDim xv1(0 To gs_varnumber - 1, 0 To gs_varnumber - 1)
        For ivar = 0 To gs_varnumber - 1
            For ivar1 = 0 To gs_varnumber - 1
                xv1(ivar, ivar1) = 0.0#
                For irec = 0 To gnrec - 1
                    xv1(ivar, ivar1) = xv1(ivar, ivar1) + xv2(irec, ivar) * xv2(irec, ivar1)
                Next irec
            Next ivar1
        Next ivar

        ' 多重共線性INDEX
        xm2 = 1.0#
        ' The index is det(cov)/product of variances: 1 for uncorrelated predictors and 0 for
        ' exact collinearity. For variances 4 and 9 with covariance 3 it is (36-9)/36 = 0.75.
        For ivar = 0 To gs_varnumber - 2
            xm2 = xm2 * xvvarp(ivar, ivar)
        Next ivar
        xm1 = mat_det(xvvarp, gs_varnumber - 1)
        mcollinear = xm1 / xm2

        ' Predictors are centered before set_vif because set_vif regresses without an intercept.
        Dim xdata2(0 To gnrec - 1, 0 To gs_varnumber - 2) As Double
        ReDim vif(0 To gs_varnumber - 2)
        For irec = 0 To gnrec - 1
            For ivar = 0 To gs_varnumber - 2
                xdata2(irec, ivar) = xdata(irec, ivar) - xvarp(ivar)
            Next ivar
        Next irec
        ' set_vif writes one value per predictor into vif, which the ReDim above sizes to
        ' gs_varnumber-1 entries.
        ires = set_vif(gnrec, gs_varnumber - 1, xdata2)
        If ires = 1 Then Return 1


        ' 偏回帰係数の計算
        ' (t(X)・X)^{-1}を求める。
        ires = mat_inv(xvvarp, gs_varnumber - 1, vmatc)

        ' mat_inv returning 0 is treated as a singular predictor covariance matrix, so no
        ' coefficients can be formed.
        If ires = 0 Then
            g_message = "完全な多重共線性があります。(set_regdata)"
            Return 1
        End If

        ' betaの値を求める。
        For ivar = 1 To gs_varnumber - 1
            beta(ivar) = 0.0#
            For ivar1 = 1 To gs_varnumber - 1
                ' Slopes are Sxx⁻¹·Sxy, with covariances taken from gvarp(·,0); the 1/n factors of
                ' Sxx and Sxy cancel.
                beta(ivar) = beta(ivar) + vmatc(ivar - 1, ivar1 - 1) * gvarp(ivar1, 0)
            Next ivar1
        Next ivar
        ' The intercept makes the fit pass through the means: with ȳ = 10, b1 = 2 and x̄1 = 3,
        ' beta(0) = 4.
        beta(0) = gmean(0)
        For ivar = 1 To gs_varnumber - 1
            beta(0) = beta(0) - beta(ivar) * gmean(ivar)
        Next ivar
        ' 標準化係数
        sbeta(0) = 0.0#
        For ivar = 1 To gs_varnumber - 1
            ' Standardized slope = slope·sd(x)/sd(y); for slope 2, var(x) 4 and var(y) 16 this
            ' gives 2·2/4 = 1.
            sbeta(ivar) = beta(ivar) * (gvarp(ivar, ivar)) ^ 0.5 / (gvarp(0, 0)) ^ 0.5
        Next ivar

        ' 残差分散と重相関係数　色々な指標
        sigma2 = 0.0#
        For irec = 0 To gnrec - 1
            xm2 = beta(0)
            For ivar = 1 To gs_varnumber - 1
                xm2 = xm2 + beta(ivar) * gs_data(irec, ivar)
            Next ivar
            sigma2 = sigma2 + (txdata(irec) - xm2) ^ 2
        Next irec


        ' The divisor is n, so sigma2 is the mean squared residual rather than the unbiased
        ' estimate.
        sigma2 = sigma2 / gnrec

        ' R = sqrt(1 - (residual variance)/(target variance)), using the same 1/n scaling in both.
        mcorrel = (1.0# - sigma2 / gvarp(0, 0)) ^ 0.5
        ' delta rescales to the n-p denominator, with p counting the intercept; for n = 20 and 3
        ' predictors, delta = sigma2·20/16.
        delta = sigma2 * gnrec / (gnrec - (gs_varnumber - 1) - 1)

        Dim xdata1(gs_varnumber - 1, gs_varnumber - 1) As Double
        ' 偏回帰分散共分散行列
        ires = mat_inv(xv1, gs_varnumber, xdata1)
        ' Coefficient covariance = delta·(XᵀX)⁻¹ with the intercept column; a failure here stops
        ' the fit with the same collinearity message.
        If ires = 0 Then
            g_message = "完全な多重共線性があります。(set_regdata)"
            Return 1
        End If
        ReDim bsigma(gs_varnumber - 1, gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                bsigma(i, j) = delta * xdata1(i, j)
            Next j
        Next i

        ' gs_recnumber(0) is the same count as gnrec, so predict lines up with gs_data rows.
        ReDim predict(gs_recnumber(0) - 1)
        For irec = 0 To gs_recnumber(0) - 1
            predict(irec) = beta(0)
            For ivar = 1 To gs_varnumber - 1
                predict(irec) = predict(irec) + beta(ivar) * gs_data(irec, ivar)
            Next ivar
        Next irec

        ' 交差検証を行う。
        Dim idatnumber, ilow As Integer
        Dim icross, ider, iferr As Integer
        ider = 0

        ' K-fold uses the number in txtKCross; leave-one-out otherwise puts each record in its own
        ' group (grp(i) = i).
        If rdbKCross.Checked = True Then
            idatnumber = Val(txtKCross.Text)
            If idatnumber > gnrec Then
                g_message = "分割数はデータ数以下です。(set_regdata)"
                Return 1
            End If

            ReDim grp(gnrec - 1)
            ' randkdiv fills the field grp with random fold numbers 0..idatnumber-1.
            ires = randkdiv(idatnumber, gnrec, grp)
            ' Jumping to L1 replaces randkdiv's message with this function's generic one.
            If ires = 1 Then GoTo L1
        Else
            idatnumber = gnrec
            ReDim grp(gnrec - 1)
            For ilow = 0 To idatnumber - 1
                grp(ilow) = ilow
            Next ilow
        End If
        '
        Dim xt(gnrec - 1, gs_varnumber - 2) As Double
        Dim yt(gnrec - 1) As Double
        Dim xall(gnrec - 1, gs_varnumber - 2) As Double
        Dim yall(gnrec - 1) As Double
        Dim xmt(gs_varnumber - 2) As Double
        Dim vm(gs_varnumber - 2, gs_varnumber - 2) As Double
        Dim xvi(gs_varnumber - 2) As Double
        Dim orgdata(gnrec - 1) As Double
        ReDim ypred(gnrec - 1)
        Dim tmval, ave As Double
        Dim jrec, krec, ict As Integer

        tmval = 0.0#
        '
        For icross = 0 To idatnumber - 1 ' 群に分けた所でicross群を外し予測値を求める。
            ' For fold icross, rows with grp = icross become the test set (xt, yt, jrec rows) and
            ' all others the training set (xall, yall, krec rows). Test rows are collected in
            ' ascending record order.
            jrec = 0
            krec = 0
            ave = 0.0#
            For ivar = 0 To gs_varnumber - 2
                xmt(ivar) = 0.0#
            Next ivar
            For irec = 0 To gnrec - 1
                If grp(irec) = icross Then
                    yt(jrec) = CDbl(gs_data(irec, 0))
                    For ivar = 0 To gs_varnumber - 2
                        xt(jrec, ivar) = CDbl(gs_data(irec, ivar + 1))
                    Next ivar
                    jrec = jrec + 1
                Else
                    yall(krec) = CDbl(gs_data(irec, 0))
                    ave = ave + yall(krec)
                    For ivar = 0 To gs_varnumber - 2
                        xall(krec, ivar) = CDbl(gs_data(irec, ivar + 1))
                        xmt(ivar) = xmt(ivar) + xall(krec, ivar)
                    Next ivar
                    krec = krec + 1
                End If
            Next irec
            ' Training means are taken over the training rows only, so nothing from the held-out
            ' group leaks into the fit.
            ict = krec
            ave = ave / ict
            For ivar = 0 To gs_varnumber - 2
                xmt(ivar) = xmt(ivar) / ict
            Next ivar
            iferr = 0
            '
            ReDim vm(gs_varnumber - 2, gs_varnumber - 2)
            ' vm and xvi are training cross-products about the training means; vm⁻¹·xvi gives the
            ' fold slopes, since the counts cancel.
            ReDim xvi(gs_varnumber - 2)
            For ivar = 0 To gs_varnumber - 2
                For ivar1 = 0 To gs_varnumber - 2
                    vm(ivar, ivar1) = 0.0#
                    For irec = 0 To ict - 1

                        vm(ivar, ivar1) = vm(ivar, ivar1) + (xall(irec, ivar) - xmt(ivar)) * (xall(irec, ivar1) - xmt(ivar1))
                    Next irec
                Next ivar1
            Next ivar
            For ivar = 0 To gs_varnumber - 2
                xvi(ivar) = 0.0#
                For irec = 0 To ict - 1
                    xvi(ivar) = xvi(ivar) + (xall(irec, ivar) - xmt(ivar)) * (yall(irec) - ave)
                Next irec
            Next ivar
            '
            ires = mat_inv(vm, gs_varnumber - 1, vmatc)
            ' A singular fold sets ider, so ccorrel becomes the sentinel, and marks that fold's
            ' predictions with the sentinel below.
            If ires = 0 Then
                ider = 1
                iferr = 1
            End If
            '
            Dim vinb(gs_varnumber - 1) As Double
            ' The fold intercept uses training means, just as the full-data fit uses full means.
            If iferr = 0 Then
                For ivar = 0 To gs_varnumber - 2
                    vinb(ivar + 1) = 0.0#
                    For ivar1 = 0 To gs_varnumber - 2
                        vinb(ivar + 1) = vinb(ivar + 1) + vmatc(ivar, ivar1) * xvi(ivar1)
                    Next ivar1
                Next ivar
                vinb(0) = ave
                For ivar = 0 To gs_varnumber - 2
                    vinb(0) = vinb(0) - vinb(ivar + 1) * xmt(ivar)
                Next ivar
                ' orgdata holds one prediction per test row in the order they were collected.
                ReDim orgdata(jrec - 1)
                For irec = 0 To jrec - 1 ' 外した群に対する予測値を求める
                    orgdata(irec) = vinb(0)
                    For ivar = 0 To gs_varnumber - 2
                        orgdata(irec) = orgdata(irec) + vinb(ivar + 1) * xt(irec, ivar)
                    Next ivar
                Next irec
            Else
                ReDim orgdata(jrec - 1)
                For irec = 0 To jrec - 1 ' 外した群に対する予測値を求める
                    orgdata(irec) = -9.99999999E+99
                Next irec
            End If
            ' Test rows were gathered in ascending record order, so walking grp again in that
            ' order puts each prediction back at its own record index.
            krec = 0
            For irec = 0 To gnrec - 1
                If grp(irec) = icross Then
                    ypred(irec) = orgdata(krec)
                    krec = krec + 1
                End If
            Next irec
        Next icross
        ' 最後に相関係数
        If ider = 0 Then
            ' Pearson correlation from moments: cov(y, ŷ)/sqrt(var ŷ·var y), with the target mean
            ' and variance taken from gmean(0) and gvarp(0,0) of the full data.
            Dim aveo, aveop, nm As Double
            aveo = 0.0#
            aveop = 0.0#
            nm = 0.0#
            For irec = 0 To gnrec - 1
                aveo = aveo + ypred(irec)
                aveop = aveop + ypred(irec) ^ 2
                nm = nm + gs_data(irec, 0) * ypred(irec)
            Next irec
            aveo = aveo / gnrec
            aveop = aveop / gnrec - aveo ^ 2
            nm = nm / gnrec - gmean(0) * aveo
            ccorrel = nm / (aveop * gvarp(0, 0)) ^ 0.5
        Else
            ' Skipped when any fold failed, because sentinel predictions would swamp the moments.
            ccorrel = -9.99999999E+99
        End If


        ' Return 0 signals success to the button handlers.
        Return 0
L1:

        g_message = "重回帰分析の設定に問題があります。(set_regdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Ridge regression with the penalty chosen by cross-validation. Candidate penalties dit·(k+1)
    ''' are tried for k = 0..9999, or only the typed value, and each is scored by the mean of
    ''' per-fold mean squared errors. The search stops 50 steps after the last improvement. The
    ''' chosen ita is then applied to the full centered data to give beta, sbeta, sigma2, the
    ''' correlations and predict.
    ''' </summary>
    Private Function set_ridgedata() As Integer
        ' エラーがあった時にはL1に飛ぶ様に指定する。
        On Error GoTo L1

        Dim irec, ivar, ivar1, ires As Integer
        ' txdata and xdata are centered with the full-data means, so the final fit needs no
        ' intercept column.
        Dim txdata(gnrec - 1) As Double
        Dim xdata(gnrec - 1, gs_varnumber - 1) As Double
        Dim xvarp(gs_varnumber - 1, gs_varnumber - 1) As Double
        Dim txyinp(gs_varnumber - 1) As Double
        Dim vm(gs_varnumber - 1, gs_varnumber - 1) As Double
        Dim xvi(gs_varnumber - 1) As Double
        ReDim beta(gs_varnumber - 1)
        ReDim sbeta(gs_varnumber - 1)
        ' データの取得
        For irec = 0 To gnrec - 1
            txdata(irec) = CDbl(gs_data(irec, 0) - gmean(0))
            For ivar = 0 To gs_varnumber - 2
                xdata(irec, ivar) = CDbl(gs_data(irec, ivar + 1) - gmean(ivar + 1))
            Next ivar
        Next irec
        ' 相関行列の取得
        For ivar = 0 To gs_varnumber - 2
            For ivar1 = 0 To gs_varnumber - 2
                xvarp(ivar, ivar1) = 0.0#
                For irec = 0 To gnrec - 1
                    xvarp(ivar, ivar1) = xvarp(ivar, ivar1) + xdata(irec, ivar) * xdata(irec, ivar1)
                Next irec
            Next ivar1
        Next ivar
        'txyinの値を求める。
        For ivar = 0 To gs_varnumber - 2
            ' txyinp = Xᵀy on centered data, the right-hand side of the ridge normal equations.
            txyinp(ivar) = 0.0#
            For irec = 0 To gnrec - 1
                txyinp(ivar) = txyinp(ivar) + xdata(irec, ivar) * txdata(irec)
            Next irec
        Next ivar

        '  dηの値を求める。
        dit = 1.0#

        ' Multiplies the gs_varnumber-1 predictor variances, takes the gs_varnumber-th root and
        ' divides by 10000. For variances 4 and 9 with 3 columns: 36^(1/3) ≈ 3.30, giving ≈
        ' 0.00033.
        For ivar = 1 To gs_varnumber - 1
            dit = dit * gvarp(ivar, ivar)
        Next ivar
        dit = dit ^ (1 / gs_varnumber)
        dit = dit / 10000
        ' Snaps the raw value to a power of ten, with the boundaries at 5×10^k; 0.00033 falls
        ' below 5.0E-04 and becomes 0.0001.
        If dit < 5.0E-05 Then
            dit = 0.00001
        ElseIf dit < 5.0E-04 Then
            dit = 0.0001
        ElseIf dit <= 0.005 Then
            dit = 0.001
        ElseIf dit < 0.05 Then
            dit = 0.01
        ElseIf dit < 0.5 Then
            dit = 0.1
        ElseIf dit < 5.0 Then
            dit = 1.0
        ElseIf dit < 50.0 Then
            dit = 10.0
        ElseIf dit < 500.0 Then
            dit = 100.0
        Else
            dit = 1000.0
        End If

        ' 交差検証を行う。
        Dim idatnumber, ilow As Integer

        Dim icross As Integer
        Dim ita_step, ita_start, ita_end As Integer



        ' An empty η box gives up to 10000 candidates; otherwise a single pass uses the typed
        ' value.
        If txtIta.Text = "" Then ' etaの所に値が入っていないと
            ita_start = 0
            ita_end = 9999
        Else
            ita_start = 0
            ita_end = 0
        End If
        ' eval has one slot per candidate step.
        ReDim eval(ita_end)

        If rdbKCross.Checked = True Then
            idatnumber = Val(txtKCross.Text)
            If idatnumber > gnrec Then
                g_message = "分割数はデータ数以下です。(set_ridgedata)"
                Return 1
            End If

            ReDim grp(gnrec - 1)
            ires = randkdiv(idatnumber, gnrec, grp)
            If ires = 1 Then GoTo L1
        Else
            idatnumber = gnrec
            ReDim grp(gnrec - 1)
            For ilow = 0 To idatnumber - 1
                grp(ilow) = ilow
            Next ilow
        End If
        ' After the branch above, grp is always rebuilt here by randkdiv with idatnumber groups.
        ' In the leave-one-out case idatnumber = gnrec, and the resulting permutation still gives
        ' each record a group of its own.
        If idatnumber > gnrec Then
            g_message = "分割数はデータ数以下です。(set_ridgedata)"
            Return 1
        End If

        ReDim grp(gnrec - 1)
        ires = randkdiv(idatnumber, gnrec, grp)
        ' Returns without overwriting randkdiv's own message.
        If ires = 1 Then

            Return 1
        End If
        Dim xt(gnrec - 1, gs_varnumber - 2) As Double
        Dim yt(gnrec - 1) As Double
        Dim xall(gnrec - 1, gs_varnumber - 2) As Double
        Dim yall(gnrec - 1) As Double
        Dim xmt(gs_varnumber - 2) As Double
        Dim ferr(idatnumber - 1) As Double
        ReDim ypred(gnrec - 1)
        Dim tmval, ave, tita, esum As Double
        Dim jrec, krec, ict As Integer
        Dim vmatc(,), vmati(,) As Double
        Dim vinb(), fpred(), orgdata() As Double

        ' Start far above any real error so the first candidate is always accepted as the best so
        ' far.
        tmval = 1.0E+100
        '
        For ita_step = ita_start To ita_end
            ' With dit = 0.0001 the candidates are 0.0001, 0.0002, 0.0003 and so on.
            If txtIta.Text = "" Then
                tita = dit * (ita_step + 1)      ' 値が直接入ってなければ
            Else
                tita = Val(txtIta.Text)          ' 値が入っていればそれ
            End If
            ' orgdata collects this candidate's out-of-fold predictions; they are copied to ypred
            ' only if the candidate wins.
            ReDim orgdata(gnrec - 1)
            esum = 0.0#
            ' The folds are split and centered exactly as in set_regdata, with means from the
            ' training rows only.
            For icross = 0 To idatnumber - 1 ' 群に分けた所でicross群を外し予測値を求める。
                jrec = 0
                krec = 0
                ave = 0.0#

                For ivar = 0 To gs_varnumber - 2
                    xmt(ivar) = 0.0#
                Next ivar
                For irec = 0 To gnrec - 1
                    If grp(irec) = icross Then
                        yt(jrec) = CDbl(gs_data(irec, 0))
                        For ivar = 0 To gs_varnumber - 2
                            xt(jrec, ivar) = CDbl(gs_data(irec, ivar + 1))
                        Next ivar
                        jrec = jrec + 1
                    Else
                        yall(krec) = CDbl(gs_data(irec, 0))
                        ave = ave + yall(krec)
                        For ivar = 0 To gs_varnumber - 2
                            xall(krec, ivar) = CDbl(gs_data(irec, ivar + 1))
                            xmt(ivar) = xmt(ivar) + xall(krec, ivar)
                        Next ivar
                        krec = krec + 1
                    End If
                Next irec
                ' ict is the training row count; it scales the penalty and the means.
                ict = krec
                ave = ave / ict
                For ivar = 0 To gs_varnumber - 2
                    xmt(ivar) = xmt(ivar) / ict
                Next ivar
                '
                ReDim vm(gs_varnumber - 2, gs_varnumber - 2)
                ReDim xvi(gs_varnumber - 2)
                For ivar = 0 To gs_varnumber - 2
                    For ivar1 = 0 To gs_varnumber - 2
                        vm(ivar, ivar1) = 0.0#
                        For irec = 0 To ict - 1
                            vm(ivar, ivar1) = vm(ivar, ivar1) + (xall(irec, ivar) - xmt(ivar)) * (xall(irec, ivar1) - xmt(ivar1))
                        Next irec
                    Next ivar1
                Next ivar
                For ivar = 0 To gs_varnumber - 2
                    xvi(ivar) = 0.0#
                    For irec = 0 To ict - 1
                        xvi(ivar) = xvi(ivar) + (xall(irec, ivar) - xmt(ivar)) * (yall(irec) - ave)
                    Next irec
                Next ivar
                ' vmatc is the penalized matrix and vmati its inverse, rebuilt for each fold.
                ReDim vmatc(gs_varnumber - 2, gs_varnumber - 2)
                ReDim vmati(gs_varnumber - 2, gs_varnumber - 2)
                For ivar = 0 To gs_varnumber - 2
                    For ivar1 = 0 To gs_varnumber - 2
                        If ivar = ivar1 Then

                            ' vm is a sum over ict rows, so adding tita·ict equals adding tita to
                            ' a per-record covariance; tita = 0.01 with ict = 19 adds 0.19.
                            vmatc(ivar, ivar1) = vm(ivar, ivar1) + tita * ict
                        Else
                            vmatc(ivar, ivar1) = vm(ivar, ivar1)
                        End If
                    Next ivar1
                Next ivar

                ires = mat_inv(vmatc, gs_varnumber - 1, vmati)
                ' A singular penalized matrix aborts the whole search through the generic ridge
                ' message.
                If ires = 0 Then GoTo L1
                ' 
                ReDim vinb(gs_varnumber - 1)
                For ivar = 0 To gs_varnumber - 2
                    vinb(ivar + 1) = 0.0#
                    For ivar1 = 0 To gs_varnumber - 2
                        vinb(ivar + 1) = vinb(ivar + 1) + vmati(ivar, ivar1) * xvi(ivar1)
                    Next ivar1
                Next ivar
                vinb(0) = ave
                For ivar = 0 To gs_varnumber - 2
                    vinb(0) = vinb(0) - vinb(ivar + 1) * xmt(ivar)
                Next ivar


                ' fpred holds predictions for the held-out rows in their collection order.
                ReDim fpred(jrec - 1)
                For irec = 0 To jrec - 1 ' 外した群に対する予測値を求める
                    fpred(irec) = vinb(0)
                    For ivar = 0 To gs_varnumber - 2
                        fpred(irec) = fpred(irec) + vinb(ivar + 1) * xt(irec, ivar)
                    Next ivar
                Next irec
                ' Scatters fold predictions back to record positions, as in set_regdata.
                krec = 0
                For irec = 0 To gnrec - 1
                    If grp(irec) = icross Then
                        orgdata(irec) = fpred(krec)
                        krec = krec + 1
                    End If
                Next irec
                ' Fold error is the mean squared error over that fold's rows; dividing by jrec
                ' gives every fold equal weight whatever its size.
                ferr(icross) = 0.0#
                For irec = 0 To jrec - 1
                    ferr(icross) = ferr(icross) + (yt(irec) - fpred(irec)) ^ 2
                Next irec
                esum = esum + ferr(icross) / jrec
            Next icross

            ' Candidate score = average of the fold mean squared errors.
            eval(ita_step) = esum / idatnumber ' 残差分散
            ' The strict < keeps the smaller penalty on ties and saves that candidate's
            ' out-of-fold predictions.
            If eval(ita_step) < tmval Then
                For irec = 0 To gnrec - 1
                    ypred(irec) = orgdata(irec)
                Next irec
                ita = tita
                tmval = eval(ita_step)
                mval = ita_step
            End If
            ' Early stop: once 50 steps pass without improvement the search ends; a best at step
            ' 10 stops the loop after step 61.
            If ita_step > mval + 50 Then Exit For

        Next ita_step

        ' The final fit uses all records with the chosen ita and the full centered cross-products.
        ReDim vmatc(gs_varnumber - 2, gs_varnumber - 2)
        ReDim vmati(gs_varnumber - 2, gs_varnumber - 2)

        For ivar = 0 To gs_varnumber - 2
            For ivar1 = 0 To gs_varnumber - 2
                If ivar = ivar1 Then
                    ' Same scaling as in the folds: penalty times record count, because xvarp is a
                    ' sum, not a mean.
                    vmatc(ivar, ivar1) = xvarp(ivar, ivar1) + ita * gnrec
                Else
                    vmatc(ivar, ivar1) = xvarp(ivar, ivar1)
                End If
            Next ivar1
        Next ivar

        ' A failure here is reported as multicollinearity.
        ires = mat_inv(vmatc, gs_varnumber - 1, vmati)
        If ires = 0 Then
            g_message = "多重共線性があります。(set_ridgedata)"
            Return 1
        End If
        ' Slopes = (XᵀX + ita·n·I)⁻¹·Xᵀy on centered data.
        For ivar = 0 To gs_varnumber - 2
            beta(ivar + 1) = 0.0#
            For ivar1 = 0 To gs_varnumber - 2
                beta(ivar + 1) = beta(ivar + 1) + vmati(ivar, ivar1) * txyinp(ivar1)

            Next ivar1
        Next ivar
        ' The intercept restores the means removed by centering.
        beta(0) = gmean(0)
        For ivar = 0 To gs_varnumber - 2
            beta(0) = beta(0) - beta(ivar + 1) * gmean(ivar + 1)
        Next ivar
        ' 標準化係数
        sbeta(0) = 0.0#
        ' Standardized slopes use the same sd(x)/sd(y) scaling as least squares.
        For ivar = 1 To gs_varnumber - 1
            sbeta(ivar) = beta(ivar) * (gvarp(ivar, ivar)) ^ 0.5 / (gvarp(0, 0)) ^ 0.5
        Next ivar

        ' 残差分散と重相関係数　色々な指標
        Dim xm2 As Double
        Dim xm1 As Double
        ' xm1 becomes the mean squared residual of the final ridge fit over all records.
        xm1 = 0.0#
        For irec = 0 To gnrec - 1
            xm2 = beta(0)
            For ivar = 1 To gs_varnumber - 1
                xm2 = xm2 + beta(ivar) * gs_data(irec, ivar)
            Next ivar
            xm1 = xm1 + (gs_data(irec, 0) - xm2) ^ 2
        Next irec
        xm1 = xm1 / gnrec
        xm2 = 0.0#
        For ivar = 1 To gs_varnumber - 1
            xm2 = xm2 + beta(ivar) ^ 2
        Next ivar
        ' sigma2 is the ridge objective: mean squared residual plus ita times the sum of squared
        ' raw slopes, without the intercept.
        sigma2 = xm1 + ita * xm2
        ' 残差分散と重相関係数　色々な指標
        Dim xave, xavep, xnm As Double

        ' These moments give the cross-validated correlation from ypred, the winning candidate's
        ' out-of-fold predictions.
        xave = 0.0#
        xavep = 0.0#
        xnm = 0.0#

        For irec = 0 To gnrec - 1
            xave = xave + ypred(irec)
            xavep = xavep + (ypred(irec)) ^ 2
            xnm = xnm + gs_data(irec, 0) * ypred(irec)
        Next irec
        xave = xave / gnrec
        xavep = xavep / gnrec - xave ^ 2
        xnm = xnm / gnrec - gmean(0) * xave
        ' ccorrel = cov(y, ypred)/sqrt(var ypred·var y), using the full-data target mean and
        ' variance.
        ccorrel = xnm / (xavep * gvarp(0, 0)) ^ 0.5

        ' Full-data fitted values from the final ridge coefficients.
        ReDim predict(gnrec - 1)
        For irec = 0 To gnrec - 1
            predict(irec) = beta(0)
            For ivar = 1 To gs_varnumber - 1
                predict(irec) = predict(irec) + beta(ivar) * gs_data(irec, ivar)
            Next ivar
        Next irec
        xave = 0.0#
        xavep = 0.0#
        xnm = 0.0#

        For irec = 0 To gnrec - 1
            xave = xave + predict(irec)
            xavep = xavep + (predict(irec)) ^ 2
            xnm = xnm + gs_data(irec, 0) * predict(irec)
        Next irec
        xave = xave / gnrec
        xavep = xavep / gnrec - xave ^ 2
        xnm = xnm / gnrec - gmean(0) * xave
        ' mcorrel is computed directly as the correlation between the target and predict, instead
        ' of the 1 - sigma2/var form used for least squares.
        mcorrel = xnm / (xavep * gvarp(0, 0)) ^ 0.5


        Return 0
L1:

        g_message = "リッジ回帰分析の設定に問題があります。(set_ridgedata)"
        Return 1
    End Function

    ''' <summary>
    ''' For each column ise of vxdata, regresses it on the other columns without an intercept. The
    ''' fit quality is r = Σ t·t̂ / sqrt(Σt²·Σt̂²), and VIF = 1/(1 - r²), so r = 0.9 gives 5.26.
    ''' Callers pass centered or mean-zero score columns, and must have sized vif to at least nvar
    ''' entries. nvar must be 2 or more, because the work arrays are sized nvar-2.
    ''' </summary>
    Private Function set_vif(ByVal nrec As Integer, ByVal nvar As Integer, ByVal vxdata(,) As Double) As Integer
        ' エラーがあった時にはL0に飛ぶ様に指定する。
        On Error GoTo L0
        Dim irec, ivar, ivar1, ise, ires As Integer
        ' txdata holds column ise; xdata packs the other nvar-1 columns side by side.
        Dim txdata(0 To nrec - 1) As Double
        Dim xdata(0 To nrec - 1, 0 To nvar - 2) As Double
        Dim xvarp(0 To nvar - 2, 0 To nvar - 2) As Double
        Dim xvarp2(0 To nvar - 2) As Double
        Dim xvarp3(0 To nvar - 2, 0 To nvar - 2) As Double
        Dim iwork As Integer
        Dim xcoef(0 To nvar - 2) As Double
        Dim estim(0 To nrec - 1) As Double
        Dim eck, exx, exy As Double


        ' One no-intercept regression per column, each reusing the same work arrays.
        For ise = 0 To nvar - 1
            For irec = 0 To nrec - 1
                txdata(irec) = vxdata(irec, ise)
            Next irec
            ' iwork skips column ise, so xdata has no gaps.
            iwork = 0
            For ivar = 0 To nvar - 1
                If ivar <> ise Then
                    For irec = 0 To nrec - 1
                        xdata(irec, iwork) = vxdata(irec, ivar)

                    Next irec
                    iwork = iwork + 1
                End If
            Next ivar
            ' 相関行列の取得
            For ivar = 0 To nvar - 2
                ' xvarp = XᵀX of the other columns; xvarp2 = Xᵀt.
                For ivar1 = 0 To nvar - 2

                    xvarp(ivar, ivar1) = 0.0#
                    For irec = 0 To nrec - 1
                        xvarp(ivar, ivar1) = xvarp(ivar, ivar1) + xdata(irec, ivar) * xdata(irec, ivar1)
                    Next irec
                Next ivar1
                'txyinの値を求める。
                xvarp2(ivar) = 0.0#
                ' Right-hand side of the normal equations for predicting column ise.
                For irec = 0 To nrec - 1
                    xvarp2(ivar) = xvarp2(ivar) + xdata(irec, ivar) * txdata(irec)
                Next irec
            Next ivar

            ' (t(X)・X)^{-1}を求める。
            ires = mat_inv(xvarp, nvar - 1, xvarp3)
            ' A singular cross-product matrix means the column is an exact combination of the
            ' others; -1 is shown as "∞" by the caller.
            If ires = 0 Then
                vif(ise) = -1.0
            Else
                ' betaの値を求める。
                For ivar = 0 To nvar - 2
                    xcoef(ivar) = 0.0#
                    For ivar1 = 0 To nvar - 2
                        xcoef(ivar) = xcoef(ivar) + xvarp3(ivar, ivar1) * xvarp2(ivar1)
                    Next ivar1
                Next ivar
                ' estim holds the fitted values of column ise from the other columns.
                For irec = 0 To nrec - 1
                    estim(irec) = 0.0#
                    For ivar = 0 To nvar - 2
                        estim(irec) = estim(irec) + xcoef(ivar) * xdata(irec, ivar)
                    Next ivar
                Next irec

                ' Uncentered sums; these equal correlation terms because the inputs have mean
                ' zero.
                eck = 0.0#
                exx = 0.0#
                exy = 0.0#
                For irec = 0 To nrec - 1
                    eck = eck + txdata(irec) ^ 2
                    exx = exx + estim(irec) ^ 2
                    exy = exy + txdata(irec) * estim(irec)
                Next irec
                ' exy becomes the multiple correlation between the column and its fitted values.
                exy = exy / (eck * exx) ^ 0.5
                ' For a perfect but invertible fit exy² reaches 1 and the division gives an
                ' infinite VIF.
                vif(ise) = 1 / (1 - exy ^ 2)
            End If
        Next ise

        Return 0
L0:
        g_message = "VIF指標の設定に問題があります。(set_vif)"
        Return 1
    End Function

    ''' <summary>
    ''' PLS regression with the number of components chosen by cross-validation. For each candidate
    ''' count mr and each fold it standardizes the training rows, builds weight vectors by repeated
    ''' Xᵀy and deflation, regresses y on the first mr scores, converts to raw coefficients and
    ''' predicts the held-out rows. The count with the lowest mean fold error becomes maxr. The same
    ''' weight construction is then repeated on the full standardized data (umat, rdata) to give
    ''' beta, sbeta, component VIFs, sigma2, mcorrel, ccorrel and predict.
    ''' </summary>
    Private Function set_PLSdata() As Integer
        ' エラーがあった時にはL1に飛ぶ様に指定する。
        On Error GoTo L1

        Dim irec, ivar, ivar1, ires As Integer
        Dim txdata() As Double
        Dim xdata(,) As Double
        Dim xwork(,) As Double
        Dim xmean, yvarp As Double
        Dim xvarp3() As Double
        Dim xvarp(,) As Double
        Dim htemp(,) As Double
        Dim aa(,) As Double
        Dim work() As Double
        Dim ystd() As Double
        Dim hzmat(,), hzmat1(,), hzmat2(,) As Double
        Dim ddmat(), btmp() As Double
        Dim tmval_red As Double
        Dim xm1, xm2, xnorm, yvar As Double

        Dim mr, maxr_start, maxr_end As Integer
        Dim i, j As Integer
        Dim idatnumber As Integer
        Dim icross, ip As Integer
        ' Fold set-up matches set_regdata: K random groups or one group per record.
        If rdbKCross.Checked = True Then
            idatnumber = Val(txtKCross.Text)
            If idatnumber > gnrec Then
                g_message = "分割数はデータ数以下です。(set_PLSdata)"
                Return 1
            End If
            ReDim grp(gnrec - 1)
            ires = randkdiv(idatnumber, gnrec, grp)
            If ires = 1 Then GoTo L1
        Else
            idatnumber = gnrec
            ReDim grp(gnrec - 1)
            For ip = 0 To idatnumber - 1
                grp(ip) = ip
            Next ip
        End If
        '
        Dim xt(gnrec - 1, gs_varnumber - 2) As Double
        Dim yt(gnrec - 1) As Double
        Dim xall(gnrec - 1, gs_varnumber - 2) As Double
        Dim yall(gnrec - 1) As Double
        Dim xmt(gs_varnumber - 2) As Double
        Dim xmall(gs_varnumber - 2) As Double
        Dim orgdata(gnrec - 1) As Double
        ReDim ypred(gnrec - 1)
        Dim ferr(idatnumber - 1) As Double
        Dim tmval, ave As Double
        Dim jrec, krec, ict As Integer
        Dim xmat1(,) As Double
        Dim xmat2(,) As Double
        Dim xscore(,) As Double
        Dim rval(,) As Double
        Dim xrhs() As Double

        ' eval is indexed by the component count, which runs from 1 to gs_varnumber-1.
        ReDim eval(gs_varnumber - 1)

        tmval = 0.0#
        tmval_red = 1.0E+100
        '
        If txtPLS.Text = "" Then
            ' An empty box tries every count from 1 up to the number of predictors; otherwise only
            ' the typed count.
            maxr_start = 1
            maxr_end = gs_varnumber - 1
        Else
            maxr_start = Val(txtPLS.Text)
            maxr_end = maxr_start
        End If

        ' For each candidate count, tmval accumulates the fold mean squared errors.
        For mr = maxr_start To maxr_end
            tmval = 0.0#
            For icross = 0 To idatnumber - 1 ' 群に分けた所でcross群を外し予測値を求める。
                jrec = 0
                krec = 0
                ave = 0.0#
                For ivar = 0 To gs_varnumber - 2
                    xmt(ivar) = 0.0#
                    xmall(ivar) = 0.0#
                Next ivar
                ' Rows are split into test and training sets as in the other fitters; sums of
                ' squares of the training rows are accumulated alongside.
                For irec = 0 To gnrec - 1
                    If grp(irec) = icross Then
                        yt(jrec) = CDbl(gs_data(irec, 0))
                        For ivar = 0 To gs_varnumber - 2
                            xt(jrec, ivar) = CDbl(gs_data(irec, ivar + 1))

                        Next ivar
                        jrec = jrec + 1
                    Else
                        yall(krec) = CDbl(gs_data(irec, 0))
                        ave = ave + yall(krec)
                        yvar = yvar + yall(krec) ^ 2
                        For ivar = 0 To gs_varnumber - 2
                            xall(krec, ivar) = CDbl(gs_data(irec, ivar + 1))
                            xmt(ivar) = xmt(ivar) + xall(krec, ivar)
                            xmall(ivar) = xmall(ivar) + xall(krec, ivar) ^ 2
                        Next ivar
                        krec = krec + 1
                    End If
                Next irec


                ' The training sums become means, and each is followed by its
                ' mean-of-squares-minus-squared-mean value.
                ict = krec
                ave = ave / ict
                yvar = yvar / ict - ave ^ 2
                For ivar = 0 To gs_varnumber - 2
                    xmt(ivar) = xmt(ivar) / ict
                    xmall(ivar) = xmall(ivar) / ict - xmt(ivar) ^ 2
                Next ivar
                ' Training rows are scaled by the square roots computed above, so the weight
                ' vectors are built on standardized values.
                For irec = 0 To ict - 1
                    yall(irec) = (yall(irec) - ave) / (yvar ^ 0.5)
                    For ivar = 0 To gs_varnumber - 2
                        xall(irec, ivar) = (xall(irec, ivar) - xmt(ivar)) / (xmall(ivar) ^ 0.5)
                    Next ivar
                Next irec
                '

                ReDim rval(gs_varnumber - 2, gs_varnumber - 2)
                ' xmat1 starts as the standardized training predictors and is deflated after each
                ' weight; xall keeps the undeflated copy.
                ReDim xmat1(ict - 1, gs_varnumber - 2)
                ReDim xrhs(ict - 1)
                ReDim xmat2(ict - 1, gs_varnumber - 2)
                ReDim xscore(ict - 1, gs_varnumber - 2)
                ReDim htemp(gs_varnumber - 2, gs_varnumber - 2)
                ' The weight vectors are built in full on every pass, regardless of mr; mr only
                ' selects how many of them enter the regression below.
                For irec = 0 To ict - 1
                    For ivar = 0 To gs_varnumber - 2
                        xmat1(irec, ivar) = xall(irec, ivar)
                    Next ivar
                Next irec
                ' Column i of rval is the weight vector Xᵀy of the current deflated matrix,
                ' normalized to unit length.
                For i = 0 To gs_varnumber - 2
                    For ivar = 0 To gs_varnumber - 2
                        rval(ivar, i) = 0.0#
                        For irec = 0 To ict - 1
                            rval(ivar, i) = rval(ivar, i) + xmat1(irec, ivar) * yall(irec)
                        Next irec
                    Next ivar
                    xnorm = 0.0#
                    For ivar = 0 To gs_varnumber - 2
                        xnorm = xnorm + rval(ivar, i) ^ 2
                    Next ivar

                    ' end of range ---------------------------------
                    If xnorm = 0.0# Then
                        ' When Xᵀy is zero no further direction exists, and weight building stops
                        ' with the remaining rval columns left at zero.
                        maxr_end = i
                        Exit For
                    End If
                    For ivar = 0 To gs_varnumber - 2
                        rval(ivar, i) = rval(ivar, i) / (xnorm ^ 0.5)
                    Next ivar
                    ' The last possible weight needs no deflation, so the loop ends before the
                    ' score step.
                    If i = gs_varnumber - 2 Then Exit For

                    ' xrhs is the score X·w of the current deflated matrix, normalized to unit
                    ' length below.
                    For irec = 0 To ict - 1
                        xrhs(irec) = 0.0#
                        For ivar = 0 To gs_varnumber - 2
                            xrhs(irec) = xrhs(irec) + xmat1(irec, ivar) * rval(ivar, i)
                        Next ivar
                    Next irec
                    ' Here, XRHS is the estimate of dependent
                    ' variables, using the i-th score.


                    xnorm = 0.0#
                    For irec = 0 To ict - 1
                        xnorm = xnorm + xrhs(irec) ^ 2
                    Next irec
                    ' A zero score vector stops the weight building for this fold and sets maxr to
                    ' 1.
                    If xnorm = 0.0# Then
                        maxr = 1
                        maxr_end = i
                        Exit For
                    End If
                    For irec = 0 To ict - 1
                        xrhs(irec) = xrhs(irec) / (xnorm ^ 0.5)
                    Next irec

                    ' Residual matrix is calculated.
                    For irec = 0 To ict - 1
                        ' With a unit score t, xmat2 = t·(tᵀX) is the part of X along t; the inner
                        ' loop over j forms tᵀX for each element.
                        For ivar = 0 To gs_varnumber - 2
                            xmat2(irec, ivar) = 0.0#
                            For j = 0 To ict - 1
                                xmat2(irec, ivar) = xmat2(irec, ivar) + xrhs(irec) * xrhs(j) * xmat1(j, ivar)

                            Next j
                        Next ivar
                    Next irec
                    ' Deflation X ← X − t·tᵀX, so the next weight is built from what the earlier
                    ' scores left unexplained.
                    For irec = 0 To ict - 1
                        For ivar = 0 To gs_varnumber - 2
                            xmat1(irec, ivar) = xmat1(irec, ivar) - xmat2(irec, ivar)
                        Next ivar
                    Next irec
                Next i
                ' Scores are formed from the undeflated standardized xall times all weight
                ' columns.
                For irec = 0 To ict - 1
                    For ivar = 0 To gs_varnumber - 2
                        xscore(irec, ivar) = 0.0#
                        For ivar1 = 0 To gs_varnumber - 2
                            xscore(irec, ivar) = xscore(irec, ivar) + xall(irec, ivar1) * rval(ivar1, ivar)
                        Next ivar1
                    Next ivar
                Next irec
                '----------------------------------------------
                ReDim htemp(gs_varnumber - 2, gs_varnumber - 2)
                ' htemp = TᵀT over all score columns; only its leading mr×mr block is used.
                For ivar = 0 To gs_varnumber - 2
                    For ivar1 = 0 To gs_varnumber - 2
                        htemp(ivar, ivar1) = 0.0#
                        For irec = 0 To ict - 1
                            htemp(ivar, ivar1) = htemp(ivar, ivar1) + xscore(irec, ivar) * xscore(irec, ivar1)
                        Next irec
                    Next ivar1
                Next ivar
                '
                '   Least square solution
                '   OK. Now, the matrix of scores, 
                '       htemp, is available to solve the equation.
                Dim hh1(mr - 1, mr - 1) As Double
                Dim hh2(mr - 1, mr - 1) As Double
                ' hh1 is the leading mr×mr block for the first mr components, and hh2 its inverse.
                For i = 0 To mr - 1
                    For j = 0 To mr - 1
                        hh1(i, j) = htemp(i, j)
                    Next j
                Next i
                ' A singular score block aborts with the generic PLS message.
                ires = mat_inv(hh1, mr, hh2)
                If ires = 0 Then
                    GoTo L1
                End If
                ' hh2 is the inverse matrix of hh1.
                Dim wb(mr - 1) As Double
                ' wb = Tᵀy and wb2 = (TᵀT)⁻¹·Tᵀy: least squares of the standardized target on the
                ' first mr scores.
                For i = 0 To mr - 1
                    wb(i) = 0.0#
                    For j = 0 To ict - 1
                        wb(i) = wb(i) + xscore(j, i) * yall(j)
                    Next j
                Next i
                Dim theta0(gs_varnumber - 1) As Double
                Dim temp(gs_varnumber - 1) As Double
                Dim wb2(mr - 1) As Double
                For i = 0 To mr - 1
                    wb2(i) = 0.0#
                    For j = 0 To mr - 1
                        wb2(i) = wb2(i) + hh2(i, j) * wb(j)
                    Next j
                Next i
                '
                ' Coefficient for Average Centering
                '
                temp(0) = 0.0#
                ' Standardized predictor coefficients = W·wb2, summed over the first mr weight
                ' columns.
                For i = 0 To gs_varnumber - 2
                    temp(i + 1) = 0.0#
                    For j = 0 To mr - 1
                        temp(i + 1) = temp(i + 1) + rval(i, j) * wb2(j)
                    Next j
                Next i
                '
                '  Coefficient for Raw Data
                '
                For i = 0 To gs_varnumber - 2
                    ' Back to raw scale: multiply by sqrt(yvar) and divide by sqrt(xmall), the
                    ' same values used for standardizing the training rows.
                    theta0(i + 1) = temp(i + 1) * (yvar ^ 0.5) / (xmall(i) ^ 0.5)
                Next i
                ' The intercept makes the fold model pass through the training means.
                theta0(0) = ave
                For i = 0 To gs_varnumber - 2
                    theta0(0) = theta0(0) - theta0(i + 1) * xmt(i)
                Next i

                ' fpred holds the held-out predictions in collection order.
                Dim fpred(jrec - 1) As Double
                For irec = 0 To jrec - 1 ' 外した群に対する予測値を求める
                    fpred(irec) = theta0(0)
                    For ivar = 0 To gs_varnumber - 2
                        fpred(irec) = fpred(irec) + theta0(ivar + 1) * xt(irec, ivar)
                    Next ivar
                Next irec
                ' Held-out predictions are written back at their record indices in orgdata.
                krec = 0
                For irec = 0 To gnrec - 1
                    If grp(irec) = icross Then
                        orgdata(irec) = fpred(krec)
                        krec = krec + 1
                    End If
                Next irec
                ' Per-fold mean squared error, weighted equally across folds as in the ridge
                ' search.
                ferr(icross) = 0.0#
                For irec = 0 To jrec - 1
                    ferr(icross) = ferr(icross) + (yt(irec) - fpred(irec)) ^ 2
                Next irec
                tmval = tmval + ferr(icross) / jrec
            Next icross
            ' Average of the fold mean squared errors for this component count.
            eval(mr) = tmval / idatnumber ' 残差分散
            ' Strict < keeps the smaller count on ties and saves that count's out-of-fold
            ' predictions in ypred.
            If eval(mr) < tmval_red Then
                For irec = 0 To gnrec - 1
                    ypred(irec) = orgdata(irec)
                Next irec

                tmval_red = eval(mr)
                maxr = mr

            End If
        Next mr
        '-----------------------------------------------------------
        ReDim txdata(gnrec - 1)
        ' The full-data stage standardizes every record with the full means and variances from
        ' set_gdata.
        ReDim xdata(gnrec - 1, gs_varnumber - 2)
        ReDim xwork(gnrec - 1, gs_varnumber - 2)
        ReDim xvarp3(gs_varnumber - 2)
        ReDim xvarp(gs_varnumber - 2, gs_varnumber - 2)

        ReDim beta(gs_varnumber - 1)
        ReDim sbeta(gs_varnumber - 1)

        ReDim aa(gnrec - 1, gs_varnumber - 2)

        ' txdata and xdata are z-scores built from gmean and gvarp.
        For irec = 0 To gnrec - 1
            txdata(irec) = (CDbl(gs_data(irec, 0)) - gmean(0)) / (gvarp(0, 0) ^ 0.5)
            For ivar = 0 To gs_varnumber - 2
                xdata(irec, ivar) = (CDbl(gs_data(irec, ivar + 1)) - gmean(ivar + 1)) / (gvarp(ivar + 1, ivar + 1) ^ 0.5)
            Next ivar
        Next irec
        xmean = gmean(0)
        For ivar = 0 To gs_varnumber - 2
            xvarp3(ivar) = gmean(ivar + 1)
        Next ivar
        yvarp = gvarp(0, 0)
        For ivar = 0 To gs_varnumber - 2
            For ivar1 = 0 To gs_varnumber - 2
                xvarp(ivar, ivar1) = gvarp(ivar + 1, ivar1 + 1)
            Next ivar1
        Next ivar

        ' 交差検証による予測値と実測値の相関係数
        ReDim ystd(gnrec - 1)
        ' The cross-validated correlation is taken as the mean product of the standardized ypred
        ' and the standardized target, both using 1/n moments.
        xm2 = 0.0#
        xnorm = 0.0#
        For irec = 0 To gnrec - 1
            xm2 = xm2 + ypred(irec)
            xnorm = xnorm + ypred(irec) ^ 2
        Next irec
        xm2 = xm2 / gnrec
        xnorm = xnorm / gnrec - xm2 ^ 2
        For irec = 0 To gnrec - 1
            ystd(irec) = (ypred(irec) - xm2) / (xnorm ^ 0.5)
        Next irec
        ' Dividing by gnrec turns the sum of z-score products into the Pearson correlation.
        ccorrel = 0.0#
        For irec = 0 To gnrec - 1
            ccorrel = ccorrel + txdata(irec) * ystd(irec)
        Next irec
        ccorrel = ccorrel / gnrec

        ' 多重共線性INDEX
        xm2 = 1.0#
        ' Same det/product-of-variances index as in set_regdata.
        For ivar = 0 To gs_varnumber - 2
            xm2 = xm2 * xvarp(ivar, ivar)
        Next ivar
        xm1 = mat_det(xvarp, gs_varnumber - 1)
        mcollinear = xm1 / xm2
        ' work holds the full-data score of one component at a time; umat and rdata are the
        ' form-level results.
        ReDim work(0 To gnrec - 1)
        ReDim umat(0 To gs_varnumber - 2, 0 To gs_varnumber - 2)
        ReDim rdata(0 To gnrec - 1, 0 To gs_varnumber - 2)

        Dim ncol As Integer
        ncol = gs_varnumber - 1
        For irec = 0 To gnrec - 1
            For ivar = 0 To gs_varnumber - 2
                xwork(irec, ivar) = xdata(irec, ivar)
            Next ivar
        Next irec
        ' Repeats the fold weight construction on all records: unit Xᵀy weights, unit scores,
        ' deflation X ← X − t·tᵀX.
        For i = 0 To gs_varnumber - 2
            For ivar = 0 To gs_varnumber - 2
                umat(ivar, i) = 0.0#
                For irec = 0 To gnrec - 1
                    umat(ivar, i) = umat(ivar, i) + xwork(irec, ivar) * txdata(irec)
                Next irec
            Next ivar
            xnorm = 0.0#
            For ivar = 0 To gs_varnumber - 2
                xnorm = xnorm + umat(ivar, i) ^ 2
            Next ivar
            If xnorm = 0.0# Then
                ncol = i
                Exit For
            End If
            For ivar = 0 To gs_varnumber - 2
                umat(ivar, i) = umat(ivar, i) / (xnorm ^ 0.5)
            Next ivar
            If i = gs_varnumber - 2 Then Exit For
            For irec = 0 To gnrec - 1
                work(irec) = 0.0#
                For ivar = 0 To gs_varnumber - 2
                    work(irec) = work(irec) + xwork(irec, ivar) * umat(ivar, i)
                Next ivar
            Next irec
            xnorm = 0.0#
            For irec = 0 To gnrec - 1
                xnorm = xnorm + work(irec) ^ 2
            Next irec
            If xnorm = 0.0# Then
                ncol = i
                Exit For
            End If
            For irec = 0 To gnrec - 1
                work(irec) = work(irec) / (xnorm ^ 0.5)
            Next irec
            '
            For irec = 0 To gnrec - 1
                For ivar = 0 To gs_varnumber - 2
                    aa(irec, ivar) = 0.0#
                    For j = 0 To gnrec - 1
                        aa(irec, ivar) = aa(irec, ivar) + work(irec) * work(j) * xwork(j, ivar)
                    Next j
                Next ivar
            Next irec
            For irec = 0 To gnrec - 1
                For ivar = 0 To gs_varnumber - 2
                    xwork(irec, ivar) = xwork(irec, ivar) - aa(irec, ivar)
                Next ivar
            Next irec
        Next i


        '  Componets are now calculated.
        '
        For irec = 0 To gnrec - 1
            ' rdata = standardized X times umat, using the undeflated xdata, so its columns have
            ' mean zero.
            For ivar = 0 To gs_varnumber - 2
                rdata(irec, ivar) = 0.0#
                For ivar1 = 0 To gs_varnumber - 2
                    rdata(irec, ivar) = rdata(irec, ivar) + xdata(irec, ivar1) * umat(ivar1, ivar)
                Next ivar1
            Next ivar
        Next irec
        '  Components D can be calculated from C and umat.
        '  Therefore,  CD^{-1}C' is:
        ReDim hzmat(0 To gs_varnumber - 2, 0 To gs_varnumber - 2)
        ' hzmat = TᵀT of the full-data scores.
        For ivar = 0 To gs_varnumber - 2
            For ivar1 = 0 To gs_varnumber - 2
                hzmat(ivar, ivar1) = 0.0#
                For irec = 0 To gnrec - 1
                    hzmat(ivar, ivar1) = hzmat(ivar, ivar1) + rdata(irec, ivar) * rdata(irec, ivar1)
                Next irec
            Next ivar1
        Next ivar

        ' Inverse matrix of D is necessary
        ' From diagonal elements of hzmat.
        ReDim hzmat1(0 To maxr - 1, 0 To maxr - 1)
        ' Only the leading maxr×maxr block, for the chosen components, is inverted.
        ReDim hzmat2(0 To maxr - 1, 0 To maxr - 1)
        For i = 0 To maxr - 1
            For j = 0 To maxr - 1
                hzmat1(i, j) = hzmat(i, j)
            Next j
        Next i
        ires = mat_inv(hzmat1, maxr, hzmat2)

        ' When mat_inv returns 0 this block is skipped and the function still returns 0; beta and
        ' sbeta keep the zeroed arrays from the ReDim above, and vif, sigma2, mcorrel and predict
        ' are not rewritten.
        If ires = 0 Then
        Else
            ' ddmat = Tᵀy for the first maxr components.
            ReDim ddmat(maxr - 1)
            For ivar = 0 To maxr - 1
                ddmat(ivar) = 0.0#
                For irec = 0 To gnrec - 1
                    ddmat(ivar) = ddmat(ivar) + rdata(irec, ivar) * txdata(irec)
                Next irec
            Next ivar

            ' xdata7 copies the maxr score columns for the VIF computation.
            Dim xdata7(0 To gnrec - 1, 0 To maxr - 1) As Double
            ReDim vif(maxr - 1)
            ' set_vif needs at least two columns; with maxr = 1 vif keeps the single zero entry
            ' from the ReDim.
            If maxr > 1 Then
                For irec = 0 To gnrec - 1
                    For ivar = 0 To maxr - 1
                        xdata7(irec, ivar) = rdata(irec, ivar)
                    Next ivar
                Next irec
                ires = set_vif(gnrec, maxr, xdata7)
                If ires = 1 Then Return 1
            End If
            ReDim beta(gs_varnumber - 1)
            ReDim sbeta(gs_varnumber - 1)

            ' Coefficients for Average Centering

            ReDim btmp(maxr - 1)
            ' btmp = (TᵀT)⁻¹·Tᵀy, the regression of the standardized target on the chosen scores.
            For i = 0 To maxr - 1
                btmp(i) = 0.0#
                For j = 0 To maxr - 1
                    btmp(i) = btmp(i) + hzmat2(i, j) * ddmat(j)
                Next j
            Next i
            '
            ' Coefficients for Standeardized Data
            '
            sbeta(0) = 0.0#
            ' Standardized coefficients per predictor = umat·btmp over the first maxr columns.
            For i = 0 To gs_varnumber - 2
                sbeta(i + 1) = 0.0#
                For j = 0 To maxr - 1
                    sbeta(i + 1) = sbeta(i + 1) + umat(i, j) * btmp(j)
                Next j
            Next i
            '
            ' Coefficients for Raw Data
            '
            For i = 0 To gs_varnumber - 2
                ' Raw coefficient = standardized coefficient·sd(y)/sd(x_i).
                beta(i + 1) = sbeta(i + 1) * (yvarp ^ 0.5) / (xvarp(i, i) ^ 0.5)
            Next i

            ' The intercept passes through the full-data means.
            beta(0) = xmean
            For i = 0 To gs_varnumber - 2
                beta(0) = beta(0) - beta(i + 1) * xvarp3(i)
            Next i
            ' Residual variance over all records with the 1/n divisor.
            sigma2 = 0.0#
            For irec = 0 To gnrec - 1
                xm2 = beta(0)
                For ivar = 1 To gs_varnumber - 1
                    xm2 = xm2 + beta(ivar) * gs_data(irec, ivar)
                Next ivar
                sigma2 = sigma2 + (gs_data(irec, 0) - xm2) ^ 2
            Next irec
            sigma2 = sigma2 / gnrec
            ' R is derived from sigma2 with the same formula as least squares.
            mcorrel = (1.0# - sigma2 / gvarp(0, 0)) ^ 0.5

            ' Full-data fitted values from the PLS coefficients.
            ReDim predict(gs_recnumber(0) - 1)
            For irec = 0 To gs_recnumber(0) - 1
                predict(irec) = beta(0)
                For ivar = 1 To gs_varnumber - 1
                    predict(irec) = predict(irec) + beta(ivar) * gs_data(irec, ivar)
                Next ivar
            Next irec

        End If
        Return 0
L1:

        g_message = "PLS回帰分析の設定に問題があります。(set_PLSdata)"
        Return 1
    End Function


    ''' <summary>
    ''' Assigns each of nrec records a fold number from 0 to div-1 in random order and writes it
    ''' into grp. A fixed seed repeats the same split; the timer seed changes it on each run.
    ''' </summary>
    Private Function randkdiv(ByVal div As Integer, ByVal nrec As Integer, ByRef grp() As Integer) As Integer
        ' エラーがあった時にはL0に飛ぶ様に指定する。
        On Error GoTo L0

        ' Rnd(-1) followed by Randomize(seed) makes the sequence repeatable for a given seed.
        Rnd(-1)
        ' Checked uses the timer as seed; unchecked uses the number in txtSeed.
        If chkSeed.Checked = True Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(Val(txtSeed.Text))
        End If
        Dim irec As Integer
        ' h holds one random key per record and k holds record indices, starting as 0..nrec-1.
        Dim h(nrec - 1) As Double
        Dim k(nrec - 1) As Integer
        For irec = 0 To nrec - 1
            h(irec) = Rnd()
            k(irec) = irec
        Next irec
        ' quick_sort2 is given the random keys in h and the indices in k.
        quick_sort2(0, nrec - 1, h, k)
        ' While k is a permutation of 0..nrec-1, k Mod div gives group sizes that differ by at
        ' most one: nrec 10 and div 3 give sizes 4, 3 and 3. A div of 0, which Val returns for an
        ' empty box, raises a division error and goes to L0.
        For irec = 0 To nrec - 1
            grp(irec) = k(irec) Mod div
        Next irec
        Return 0


L0:
        ' Returns 1 through the function name with the split error message.
        randkdiv = 1
        g_message = "分割に問題があります。(randkdiv)"
        Return randkdiv
    End Function

    ''' <summary>
    ''' Principal-component regression with the number of components chosen by cross-validation. For
    ''' each candidate count mr and each fold, it computes the correlation matrix of the
    ''' standardized training predictors and takes directions from igen_vector2. It regresses y on
    ''' the first mr scores, converts to raw coefficients and predicts the held-out rows. The count
    ''' with the lowest mean fold error becomes maxr, and a full-data pass on the predictor
    ''' correlation matrix gives umat, rdata, beta, sbeta, component VIFs, sigma2, mcorrel, ccorrel
    ''' and predict.
    ''' </summary>
    Private Function set_pcompdata() As Integer
        ' エラーがあった時にはL1に飛ぶ様に指定する。
        On Error GoTo L1

        Dim irec, ivar, ivar1, ires As Integer
        Dim txdata() As Double
        Dim xdata(,) As Double
        Dim xmean, yvarp As Double
        Dim xvarp(,) As Double
        Dim xvarp2(,) As Double
        Dim xvarp3() As Double
        Dim evalue() As Double
        Dim hzmat(,), hzmat1(,), hzmat2(,) As Double
        Dim xvect(), xvectb() As Double
        Dim xm1, xm2, yvar As Double
        Dim xave, xavep, xnm As Double
        Dim tmval_red As Double

        Dim mr, maxr_start, maxr_end As Integer
        Dim i, j As Integer
        Dim idatnumber As Integer
        Dim icross, ip As Integer
        ' Fold set-up matches the other fitters.
        If rdbKCross.Checked = True Then
            idatnumber = Val(txtKCross.Text)
            If idatnumber > gnrec Then
                g_message = "分割数はデータ数以下です。(set_pcompdata)"
                Return 1
            End If
            ReDim grp(gnrec - 1)
            ires = randkdiv(idatnumber, gnrec, grp)
            If ires = 1 Then GoTo L1
        Else
            idatnumber = gnrec
            ReDim grp(gnrec - 1)
            For ip = 0 To idatnumber - 1
                grp(ip) = ip
            Next ip
        End If
        '
        Dim xt(gnrec - 1, gs_varnumber - 2) As Double
        Dim yt(gnrec - 1) As Double
        Dim xall(gnrec - 1, gs_varnumber - 2) As Double
        Dim yall(gnrec - 1) As Double
        Dim xmt(gs_varnumber - 2) As Double
        Dim xmall(gs_varnumber - 2) As Double
        Dim orgdata(gnrec - 1) As Double
        ReDim ypred(gnrec - 1)
        Dim ferr(idatnumber - 1) As Double
        Dim tmval, ave As Double
        Dim jrec, krec, ict As Integer
        Dim rval(,) As Double

        ' eval is indexed by component count.
        ReDim eval(gs_varnumber - 1)

        tmval = 0.0#
        tmval_red = 1.0E+100
        '
        If txtPComp.Text = "" Then
            ' An empty box tries every count from 1 to the number of predictors; otherwise only
            ' the typed count.
            maxr_start = 1
            maxr_end = gs_varnumber - 1
        Else
            maxr_start = Val(txtPComp.Text)
            maxr_end = maxr_start
        End If

        ' The split and standardization steps per fold repeat set_PLSdata.
        For mr = maxr_start To maxr_end
            tmval = 0.0#
            For icross = 0 To idatnumber - 1 ' 群に分けた所でcross群を外し予測値を求める。
                jrec = 0
                krec = 0
                ave = 0.0#
                For ivar = 0 To gs_varnumber - 2
                    xmt(ivar) = 0.0#
                    xmall(ivar) = 0.0#
                Next ivar
                For irec = 0 To gnrec - 1
                    If grp(irec) = icross Then
                        yt(jrec) = CDbl(gs_data(irec, 0))
                        For ivar = 0 To gs_varnumber - 2
                            xt(jrec, ivar) = CDbl(gs_data(irec, ivar + 1))

                        Next ivar
                        jrec = jrec + 1
                    Else
                        yall(krec) = CDbl(gs_data(irec, 0))
                        ave = ave + yall(krec)
                        yvar = yvar + yall(krec) ^ 2
                        For ivar = 0 To gs_varnumber - 2
                            xall(krec, ivar) = CDbl(gs_data(irec, ivar + 1))
                            xmt(ivar) = xmt(ivar) + xall(krec, ivar)
                            xmall(ivar) = xmall(ivar) + xall(krec, ivar) ^ 2
                        Next ivar
                        krec = krec + 1
                    End If
                Next irec


                ict = krec
                ave = ave / ict
                yvar = yvar / ict - ave ^ 2
                For ivar = 0 To gs_varnumber - 2
                    xmt(ivar) = xmt(ivar) / ict
                    xmall(ivar) = xmall(ivar) / ict - xmt(ivar) ^ 2
                Next ivar
                ' Training rows are centered and scaled by the square roots of yvar and xmall.
                For irec = 0 To ict - 1
                    yall(irec) = (yall(irec) - ave) / (yvar ^ 0.5)
                    For ivar = 0 To gs_varnumber - 2
                        xall(irec, ivar) = (xall(irec, ivar) - xmt(ivar)) / (xmall(ivar) ^ 0.5)
                    Next ivar
                Next irec
                '

                ReDim rval(gs_varnumber - 2, gs_varnumber - 2)
                ' rval is the cross-product of the standardized training predictors divided by
                ' ict, their correlation matrix.
                For ivar = 0 To gs_varnumber - 2
                    For ivar1 = 0 To gs_varnumber - 2
                        rval(ivar, ivar1) = 0.0#
                        For irec = 0 To ict - 1
                            rval(ivar, ivar1) = rval(ivar, ivar1) + xall(irec, ivar) * xall(irec, ivar1)
                        Next irec
                        rval(ivar, ivar1) = rval(ivar, ivar1) / ict
                    Next ivar1
                Next ivar
                ' texmt receives the direction vectors as columns and evector the companion output
                ' of igen_vector2.
                Dim texmt(0 To gs_varnumber - 2, 0 To gs_varnumber - 2) As Double
                Dim evector(0 To gs_varnumber - 2) As Double

                ' Columns of texmt are used as component directions in column order.
                ires = igen_vector2(rval, gs_varnumber - 1, evector, texmt)
                ' xtemp = standardized training X times texmt: the component scores of each
                ' training row.
                Dim xtemp(ict - 1, gs_varnumber - 2) As Double
                For irec = 0 To ict - 1
                    For ivar = 0 To gs_varnumber - 2
                        xtemp(irec, ivar) = 0.0#
                        For ivar1 = 0 To gs_varnumber - 2
                            xtemp(irec, ivar) = xtemp(irec, ivar) + xall(irec, ivar1) * texmt(ivar1, ivar)
                        Next ivar1
                    Next ivar
                Next irec


                ' xtemp2 = TᵀT of the scores; its leading mr×mr block is inverted below.
                Dim xtemp2(gs_varnumber - 2, gs_varnumber - 2) As Double

                For ivar = 0 To gs_varnumber - 2
                    For ivar1 = 0 To gs_varnumber - 2
                        xtemp2(ivar, ivar1) = 0.0#
                        For irec = 0 To ict - 1
                            xtemp2(ivar, ivar1) = xtemp2(ivar, ivar1) + xtemp(irec, ivar) * xtemp(irec, ivar1)
                        Next irec
                    Next ivar1
                Next ivar
                ' xtemp3 is the block for the first mr components and xtemp4 its inverse.
                Dim xtemp3((mr - 1), (mr - 1)) As Double
                Dim xtemp4((mr - 1), (mr - 1)) As Double

                For ivar = 0 To mr - 1
                    For ivar1 = 0 To mr - 1
                        xtemp3(ivar, ivar1) = xtemp2(ivar, ivar1)
                    Next ivar1
                Next ivar
                ' A singular block aborts with the generic principal-component message.
                ires = mat_inv(xtemp3, mr, xtemp4)
                If ires = 0 Then
                    GoTo L1
                End If
                '
                Dim xb(mr - 1) As Double
                ' xb = Tᵀy over the first mr scores; tempb2 = (TᵀT)⁻¹·xb.
                For ivar = 0 To mr - 1
                    xb(ivar) = 0.0#
                    For irec = 0 To ict - 1
                        xb(ivar) = xb(ivar) + xtemp(irec, ivar) * yall(irec)
                    Next irec
                Next ivar
                Dim xctmp2(0 To gs_varnumber - 1) As Double
                Dim ctheta(0 To gs_varnumber - 1) As Double
                Dim tempb2(mr - 1) As Double
                '
                ' Liner Regression between PCA Score and Y values
                '
                For ivar = 0 To mr - 1
                    ' Least squares of the standardized target on the first mr component scores.
                    tempb2(ivar) = 0.0#
                    For ivar1 = 0 To mr - 1
                        tempb2(ivar) = tempb2(ivar) + xtemp4(ivar, ivar1) * xb(ivar1)
                    Next ivar1
                Next ivar

                ' x に対する係数を求める。
                ctheta(0) = 0.0#
                ' Maps component coefficients back to standardized predictors: ctheta = V·tempb2
                ' over the first mr columns.
                For ivar = 0 To gs_varnumber - 2
                    ctheta(ivar + 1) = 0.0#
                    For ivar1 = 0 To mr - 1
                        ctheta(ivar + 1) = ctheta(ivar + 1) + texmt(ivar, ivar1) * tempb2(ivar1)
                    Next ivar1
                Next ivar

                ' Raw-scale slopes: times sqrt(yvar), divided by sqrt(xmall).
                For ivar = 0 To gs_varnumber - 2
                    xctmp2(ivar + 1) = ctheta(ivar + 1) * (yvar ^ 0.5) / (xmall(ivar) ^ 0.5)
                Next ivar
                ' Fold intercept from the training means.
                xctmp2(0) = ave
                For ivar = 0 To gs_varnumber - 2
                    xctmp2(0) = xctmp2(0) - xctmp2(ivar + 1) * xmt(ivar)
                Next ivar
                ' Predictions for the held-out rows.
                Dim fpred(jrec - 1) As Double
                For irec = 0 To jrec - 1 ' 外した群に対する予測値を求める
                    fpred(irec) = xctmp2(0)
                    For ivar = 0 To gs_varnumber - 2
                        fpred(irec) = fpred(irec) + xctmp2(ivar + 1) * xt(irec, ivar)
                    Next ivar
                Next irec
                ' Predictions go back to their record indices.
                krec = 0
                For irec = 0 To gnrec - 1
                    If grp(irec) = icross Then
                        orgdata(irec) = fpred(krec)
                        krec = krec + 1
                    End If
                Next irec
                ' Per-fold mean squared error with equal fold weights.
                ferr(icross) = 0.0#
                For irec = 0 To jrec - 1
                    ferr(icross) = ferr(icross) + (yt(irec) - fpred(irec)) ^ 2
                Next irec
                tmval = tmval + ferr(icross) / jrec
            Next icross
            ' Mean of fold errors for this component count.
            eval(mr) = tmval / idatnumber ' 残差分散
            ' Ties keep the smaller count; the winning count's out-of-fold predictions go to
            ' ypred.
            If eval(mr) < tmval_red Then
                For irec = 0 To gnrec - 1
                    ypred(irec) = orgdata(irec)
                Next irec

                tmval_red = eval(mr)
                maxr = mr

            End If
        Next mr
'-----------------------------------------------------------

        ReDim txdata(gnrec - 1)
        ' The full-data stage standardizes every record with gmean and gvarp.
        ReDim xdata(gnrec - 1, gs_varnumber - 2)
        ReDim xvarp3(gs_varnumber - 2)
        ReDim xvarp(gs_varnumber - 2, gs_varnumber - 2)

        ReDim beta(gs_varnumber - 1)
        ReDim sbeta(gs_varnumber - 1)

        ReDim xvarp2(gs_varnumber - 2, gs_varnumber - 2)
        ReDim evalue(gs_varnumber - 2)

        ' z-scores of the target and predictors for all records.
        For irec = 0 To gnrec - 1
            txdata(irec) = (CDbl(gs_data(irec, 0)) - gmean(0)) / (gvarp(0, 0) ^ 0.5)
            For ivar = 0 To gs_varnumber - 2
                xdata(irec, ivar) = (CDbl(gs_data(irec, ivar + 1)) - gmean(ivar + 1)) / (gvarp(ivar + 1, ivar + 1) ^ 0.5)
            Next ivar
        Next irec
        xmean = gmean(0)
        For ivar = 0 To gs_varnumber - 2
            xvarp3(ivar) = gmean(ivar + 1)
        Next ivar
        yvarp = gvarp(0, 0)
        ' xvarp keeps the raw predictor covariances, used for the collinearity index and the
        ' back-scaling of slopes.
        For ivar = 0 To gs_varnumber - 2
            For ivar1 = 0 To gs_varnumber - 2
                ' Correlation = covariance/(sd_i·sd_j); for covariance 3 and variances 4 and 9
                ' this is 3/(2·3) = 0.5.
                xvarp(ivar, ivar1) = gvarp(ivar + 1, ivar1 + 1)
                ' 相関行列を求める必要がある。
                xvarp2(ivar, ivar1) = gvarp(ivar + 1, ivar1 + 1) / (gvarp(ivar + 1, ivar + 1) ^ 0.5) / (gvarp(ivar1 + 1, ivar1 + 1) ^ 0.5)
            Next ivar1
        Next ivar

        ' 多重共線性INDEX
        xm2 = 1.0#
        ' Same det/product-of-variances index as in the other fitters.
        For ivar = 0 To gs_varnumber - 2
            xm2 = xm2 * xvarp(ivar, ivar)
        Next ivar
        xm1 = mat_det(xvarp, gs_varnumber - 1)
        mcollinear = xm1 / xm2
        ' umat and rdata are the form-level component results for the full data.
        ReDim umat(0 To gs_varnumber - 2, 0 To gs_varnumber - 2)
        ReDim rdata(gnrec - 1, gs_varnumber - 2)

        ' Directions of the full-data correlation matrix are written into umat.
        ires = igen_vector2(xvarp2, gs_varnumber - 1, evalue, umat)
        ' このマクロにより　eigen vector  umatが求まる。
        For irec = 0 To gnrec - 1
            ' rdata = standardized X times umat, giving scores with mean zero.
            For ivar = 0 To gs_varnumber - 2
                rdata(irec, ivar) = 0.0#
                For ivar1 = 0 To gs_varnumber - 2
                    rdata(irec, ivar) = rdata(irec, ivar) + xdata(irec, ivar1) * umat(ivar1, ivar)
                Next ivar1
            Next ivar
        Next irec

        '  Components D can be calculated from C and umat.
        '  Therefore,  CD^{-1}C' is:
        ReDim hzmat(0 To gs_varnumber - 2, 0 To gs_varnumber - 2)
        ' hzmat = TᵀT of the full-data scores.
        For ivar = 0 To gs_varnumber - 2
            For ivar1 = 0 To gs_varnumber - 2
                hzmat(ivar, ivar1) = 0.0#
                For irec = 0 To gnrec - 1
                    hzmat(ivar, ivar1) = hzmat(ivar, ivar1) + rdata(irec, ivar) * rdata(irec, ivar1)
                Next irec
            Next ivar1
        Next ivar

        ' 交差検証による予測値と実測値の相関係数
        xave = 0.0#
        ' Cross-validated correlation from moments of ypred against the target, using xmean and
        ' yvarp.
        xavep = 0.0#
        xnm = 0.0#
        For irec = 0 To gnrec - 1
            xave = xave + ypred(irec)
            xavep = xavep + ypred(irec) ^ 2
            xnm = xnm + gs_data(irec, 0) * ypred(irec)
        Next irec
        xave = xave / gnrec
        xavep = xavep / gnrec - xave ^ 2
        xnm = xnm / gnrec - xmean * xave
        ' ccorrel = cov(y, ypred)/sqrt(var ypred·var y).
        ccorrel = xnm / (xavep * yvarp) ^ 0.5

        ' Only the leading maxr×maxr block, for the chosen components, is inverted.
        ReDim hzmat1(0 To maxr - 1, 0 To maxr - 1)
        ReDim hzmat2(0 To maxr - 1, 0 To maxr - 1)
        For i = 0 To maxr - 1
            For j = 0 To maxr - 1
                hzmat1(i, j) = hzmat(i, j)
            Next j
        Next i
        ires = mat_inv(hzmat1, maxr, hzmat2)
        ' On failure the coefficient block is skipped and the function still returns 0, with beta
        ' and sbeta left as the zero arrays from the earlier ReDim.
        If ires = 0 Then

        Else
            ' xvect = Tᵀy over the first maxr scores.
            ReDim xvect(maxr - 1)

            For ivar = 0 To maxr - 1
                xvect(ivar) = 0.0#
                For irec = 0 To gnrec - 1
                    xvect(ivar) = xvect(ivar) + rdata(irec, ivar) * txdata(irec)
                Next irec
            Next ivar
            ' Coefficients for standardized x's y's

            Dim xdata2(0 To gnrec - 1, 0 To maxr - 1) As Double
            ' vif gets one entry per chosen component.
            ReDim vif(maxr - 1)
            ' set_vif needs at least two score columns, so a single component leaves vif at its
            ' zero entry.
            If maxr > 1 Then
                For irec = 0 To gnrec - 1
                    For ivar = 0 To maxr - 1
                        xdata2(irec, ivar) = rdata(irec, ivar)
                    Next ivar
                Next irec
                ires = set_vif(gnrec, maxr, xdata2)
                If ires = 1 Then Return 1
            End If
            ReDim beta(gs_varnumber - 1)
            ReDim sbeta(gs_varnumber - 1)

            ' Coefficients for Average Centering
            ReDim xvectb(maxr - 1)
            ' xvectb = (TᵀT)⁻¹·Tᵀy, the regression of the standardized target on the chosen
            ' scores.
            For i = 0 To maxr - 1
                xvectb(i) = 0.0#
                For j = 0 To maxr - 1
                    xvectb(i) = xvectb(i) + hzmat2(i, j) * xvect(j)
                Next j
            Next i
            '
            ' Coefficients for Standeardized Data
            sbeta(0) = 0.0#
            ' Standardized predictor coefficients = umat·xvectb.
            For i = 0 To gs_varnumber - 2
                sbeta(i + 1) = 0.0#
                For j = 0 To maxr - 1
                    sbeta(i + 1) = sbeta(i + 1) + umat(i, j) * xvectb(j)
                Next j
            Next i
            '
            ' Coefficients for Raw Data
            '
            For i = 0 To gs_varnumber - 2
                ' Raw slope = standardized slope·sd(y)/sd(x_i).
                beta(i + 1) = sbeta(i + 1) * (yvarp ^ 0.5) / (xvarp(i, i) ^ 0.5)
            Next i
            beta(0) = xmean
            For i = 0 To gs_varnumber - 2
                beta(0) = beta(0) - beta(i + 1) * xvarp3(i)
            Next i
            ' Residual variance over all records with the 1/n divisor.
            sigma2 = 0.0#
            For irec = 0 To gnrec - 1
                xm2 = beta(0)
                For ivar = 1 To gs_varnumber - 1
                    xm2 = xm2 + beta(ivar) * gs_data(irec, ivar)
                Next ivar
                sigma2 = sigma2 + (gs_data(irec, 0) - xm2) ^ 2
            Next irec

            sigma2 = sigma2 / gnrec

            ' R follows from sigma2 as in least squares.
            mcorrel = (1.0# - sigma2 / gvarp(0, 0)) ^ 0.5


            ' Full-data fitted values from the principal-component coefficients.
            ReDim predict(gs_recnumber(0) - 1)
            For irec = 0 To gs_recnumber(0) - 1
                predict(irec) = beta(0)
                For ivar = 1 To gs_varnumber - 1
                    predict(irec) = predict(irec) + beta(ivar) * gs_data(irec, ivar)
                Next ivar
            Next irec
        End If
        Return 0
L1:

        g_message = "主成分回帰分析の設定に問題があります。(set_pcompdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Computes the column means and the population covariance matrix of gs_data into gmean and
    ''' gvarp; all fitters and cmdCorrel depend on these. For the values 1, 2, 3 the mean is 2 and
    ''' the variance is 14/3 - 4 ≈ 0.667.
    ''' </summary>
    Private Function set_gdata() As Integer
        ' エラーがあった時にはL0に飛ぶ様に指定する。
        On Error GoTo L0

        Dim irec, ivar, ivar1 As Integer
        Dim xdata, ydata As Double
        ' gnrec is fixed here, so set_gdata must run before any fitter.
        gnrec = gs_recnumber(0)
        ReDim gmean(gs_varnumber - 1)
        ReDim gvarp(gs_varnumber - 1, gs_varnumber - 1)

        '
        For ivar = 0 To gs_varnumber - 1
            ' Column mean = sum/n; an empty record set divides by zero.
            xdata = 0.0#
            For irec = 0 To gnrec - 1
                xdata = xdata + gs_data(irec, ivar)
            Next irec
            gmean(ivar) = xdata / gnrec
        Next ivar
        ' 分散共分散行列の設定
        For ivar = 0 To gs_varnumber - 1
            For ivar1 = 0 To gs_varnumber - 1
                ydata = 0.0#
                For irec = 0 To gnrec - 1
                    ydata = ydata + gs_data(irec, ivar) * gs_data(irec, ivar1)
                Next irec
                ' Covariance = mean of products minus product of means, with divisor n.
                gvarp(ivar, ivar1) = ydata / gnrec - gmean(ivar) * gmean(ivar1)
            Next ivar1
        Next ivar
        Return (0)
L0:

        g_message = "変数名の一致に問題があります。(set_gdata)"
        Return (1)
    End Function


    ''' <summary>
    ''' Runs the chosen fit and lists, for every row of the current sheet, the observed value, the
    ''' fitted value, the residual and the cross-validated prediction; ridge with K-fold also shows
    ''' each record's fold number.
    ''' </summary>
    Private Sub cmdZan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZan.Click
        ' エラーがあった時にはL1に飛ぶ様に指定する。
        On Error GoTo L1
        g_message = "計算に問題があります。"

        Dim i, ires, imode As Integer

        ' 測定値の数値の記録されている、行と列を求める。
        imode = 4
        ires = stat_makedata(imode)
        If ires = 1 Then Exit Sub

        ires = set_gdata()
        If ires = 1 Then GoTo L1


        ' Saves the fitted column count for later new-data checks, as in cmdReg.
        org_varnumber = gs_varnumber
        If rdbReg.Checked = True Then
            ires = set_regdata()
            If ires = 1 Then GoTo L1
        Else
            If rdbRidge.Checked = True Then
                ires = set_ridgedata()
                If ires = 1 Then GoTo L1
            Else
                If rdbPLS.Checked = True Then
                    ires = set_PLSdata()
                    If ires = 1 Then GoTo L1
                Else
                    If rdbPComp.Checked = True Then
                        ires = set_pcompdata()
                        If ires = 1 Then GoTo L1
                    End If
                End If
            End If
        End If
        Dim irec As Integer
        ' The table has one row per sheet row, not per record; rows not used in the fit keep only
        ' their name.
        If rdbReg.Checked = True Then
            ' g_rownumber(g_currentpage) counts all rows of the current sheet, including those
            ' left out of gs_data.
            g_resgridrow = g_rownumber(g_currentpage)
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "実測値"
            g_resgriddata(0, 2) = "予測値"
            g_resgriddata(0, 3) = "残差"
            g_resgriddata(0, 4) = "交差予測値"
            ' irec advances only on rows used in the fit, mapping sheet row i to its record in
            ' gs_data, predict and ypred.
            irec = 0
            For i = 0 To g_rownumber(g_currentpage) - 1
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                ' g_varselect(i) = 1 marks sheet rows that were included in the data.
                If g_varselect(i) = 1 Then
                    g_resgriddata(i + 1, 1) = gs_data(irec, 0)
                    g_resgriddata(i + 1, 2) = predict(irec)
                    g_resgriddata(i + 1, 3) = gs_data(irec, 0) - predict(irec)
                    ' A sentinel from a fold that could not be fitted is shown as a blank cell.
                    If ypred(irec) = -9.99999999E+99 Then
                        g_resgriddata(i + 1, 4) = ""
                    Else
                        g_resgriddata(i + 1, 4) = ypred(irec)
                    End If
                    irec = irec + 1
                End If
            Next i
            g_resgridautodecimal = False
            g_resgridcaption = "予測値と残差（重回帰分析）"
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 2, g_resgridrow, 4, "0.000")


        Else
            If rdbRidge.Checked = True Then
                g_resgridrow = g_rownumber(g_currentpage)
                ' The fifth column for fold numbers exists only with K-fold, where the groups are
                ' random.
                If rdbKCross.Checked = True Then
                    g_resgridcol = 5
                Else
                    g_resgridcol = 4
                End If
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                g_resgriddata(0, 1) = "実測値"
                g_resgriddata(0, 2) = "予測値"
                g_resgriddata(0, 3) = "残差"
                g_resgriddata(0, 4) = "交差予測値"
                irec = 0
                For i = 0 To g_rownumber(g_currentpage) - 1
                    g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                    If g_varselect(i) = 1 Then
                        g_resgriddata(i + 1, 1) = gs_data(irec, 0)
                        g_resgriddata(i + 1, 2) = predict(irec)
                        g_resgriddata(i + 1, 3) = gs_data(irec, 0) - predict(irec)

                        g_resgriddata(i + 1, 4) = ypred(irec)

                        irec = irec + 1
                    End If
                Next i
                ' A second pass over the rows writes each record's fold number with the same
                ' row-to-record mapping.
                If rdbKCross.Checked = True Then
                    g_resgriddata(0, 5) = "群"
                    irec = 0
                    For i = 0 To g_rownumber(g_currentpage) - 1
                        g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                        If g_varselect(i) = 1 Then
                            ' Fold numbers are 0-based, as produced by randkdiv.
                            g_resgriddata(i + 1, 5) = grp(irec)
                            irec = irec + 1
                        End If
                    Next i
                End If
                g_resgridautodecimal = False
                g_resgridcaption = "予測値と残差（リッジ回帰分析）"
                If Not IsNothing(g_frmResultGrid) Then
                    g_frmResultGrid.Dispose()
                End If
                g_frmResultGrid = New frmResultGrid
                g_frmResultGrid.set_format(1, 2, g_resgridrow, 4, "0.000")


            Else
                If rdbPLS.Checked = True Then
                    g_resgridrow = g_rownumber(g_currentpage)


                    g_resgridcol = 4
                    ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                    g_resgriddata(0, 1) = "実測値"
                    g_resgriddata(0, 2) = "予測値"
                    g_resgriddata(0, 3) = "残差"
                    g_resgriddata(0, 4) = "交差予測値"
                    irec = 0
                    For i = 0 To g_rownumber(g_currentpage) - 1
                        g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                        If g_varselect(i) = 1 Then
                            g_resgriddata(i + 1, 1) = gs_data(irec, 0)
                            g_resgriddata(i + 1, 2) = predict(irec)
                            g_resgriddata(i + 1, 3) = gs_data(irec, 0) - predict(irec)
                            g_resgriddata(i + 1, 4) = ypred(irec)

                            irec = irec + 1
                        End If
                    Next i
                    g_resgridautodecimal = False
                    g_resgridcaption = "予測値と残差（PLS回帰分析）"
                    If Not IsNothing(g_frmResultGrid) Then
                        g_frmResultGrid.Dispose()
                    End If
                    g_frmResultGrid = New frmResultGrid
                    g_frmResultGrid.set_format(1, 2, g_resgridrow, 4, "0.000")
                Else
                    If rdbPComp.Checked = True Then
                        g_resgridrow = g_rownumber(g_currentpage)


                        g_resgridcol = 4
                        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                        g_resgriddata(0, 1) = "実測値"
                        g_resgriddata(0, 2) = "予測値"
                        g_resgriddata(0, 3) = "残差"
                        g_resgriddata(0, 4) = "交差予測値"
                        irec = 0
                        For i = 0 To g_rownumber(g_currentpage) - 1
                            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                            If g_varselect(i) = 1 Then
                                g_resgriddata(i + 1, 1) = gs_data(irec, 0)
                                g_resgriddata(i + 1, 2) = predict(irec)
                                g_resgriddata(i + 1, 3) = gs_data(irec, 0) - predict(irec)
                                g_resgriddata(i + 1, 4) = ypred(irec)

                                irec = irec + 1
                            End If
                        Next i
                        g_resgridautodecimal = False
                        g_resgridcaption = "予測値と残差（主成分回帰分析）"
                        If Not IsNothing(g_frmResultGrid) Then
                            g_frmResultGrid.Dispose()
                        End If
                        g_frmResultGrid = New frmResultGrid
                        g_frmResultGrid.set_format(1, 2, g_resgridrow, 4, "0.000")
                    End If
                End If
            End If
        End If
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the correlation matrix of all selected columns, r_ij = gvarp(i,j)/(sd_i·sd_j);
    ''' covariance 3 with variances 4 and 9 gives 0.5.
    ''' </summary>
    Private Sub cmdCorrel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCorrel.Click
        ' エラーがあった時にはL1に飛ぶ様に指定する。
        On Error GoTo L1
        g_message = "計算に問題があります。"

        Dim i, j, ires, imode As Integer
        ' 測定値の数値の記録されている、行と列を求める。
        imode = 4
        ires = stat_makedata(imode)
        If ires = 1 Then Exit Sub

        ires = set_gdata()
        If ires = 1 Then GoTo L1
        ' The grid is square with the variable names on both axes and the target at index 1.
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To gs_varnumber - 1
            g_resgriddata(0, i + 1) = gs_varname(i)
            g_resgriddata(i + 1, 0) = gs_varname(i)
        Next i
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                ' Format with an empty pattern turns the value into a general-format string.
                g_resgriddata(i + 1, j + 1) = Format(gvarp(i, j) / gvarp(i, i) ^ 0.5 / gvarp(j, j) ^ 0.5, "")
            Next j
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "相関行列"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Runs the chosen fit and passes fitted against observed values to the graph window as a
    ''' scatter plot.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click
        ' エラーがあった時にはL1に飛ぶ様に指定する。
        On Error GoTo L1
        g_message = "計算に問題があります。"

        Dim i, ires, imode As Integer

        ' 測定値の数値の記録されている、行と列を求める。
        imode = 4
        ires = stat_makedata(imode)
        If ires = 1 Then Exit Sub

        ires = set_gdata()
        If ires = 1 Then GoTo L1
        org_varnumber = gs_varnumber
        If rdbReg.Checked = True Then
            ires = set_regdata()
            If ires = 1 Then GoTo L1
        Else
            If rdbRidge.Checked = True Then
                ires = set_ridgedata()
                If ires = 1 Then GoTo L1
            Else
                If rdbPLS.Checked = True Then
                    ires = set_PLSdata()
                    If ires = 1 Then GoTo L1
                Else
                    If rdbPComp.Checked = True Then
                        ires = set_pcompdata()
                        If ires = 1 Then GoTo L1
                    End If
                End If

            End If
        End If
        g_resgraphcaption = "散布図（実測値／予測値）"
        g_graphtype = 1
        ' One graph row per record; row 0 is left for headers.
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        ' Columns per row: record name, fitted value, observed target.
        For i = 0 To g_resgraphrow - 1
            g_resgraphdata(i + 1, 0) = gs_recname1(i)
            g_resgraphdata(i + 1, 1) = predict(i)
            g_resgraphdata(i + 1, 2) = gs_data(i, 0)
        Next i
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph


        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Checks that the data read for prediction matches the fitted model and copies it into use,
    ''' ynew and xnew. Without chkTarget it expects only predictors (org_varnumber-1 columns); with
    ''' it, the target comes first (org_varnumber columns). For a model fitted on 4 columns, 3 or 4
    ''' columns are expected.
    ''' </summary>
    Private Function reset_data() As Integer
        ' エラーがあった時にはL0に飛ぶ様に指定する。
        On Error GoTo L0

        Dim irec, ivar As Integer

        Dim tnrec, tnvar As Integer

        ' tnrec is every record read for prediction, and tnvar is the number of predictors in the
        ' fitted model.
        tnrec = gs_recnumber(0)
        tnvar = org_varnumber - 1
        ' The expected column count depends on whether the new data includes a target column.
        If chkTarget.Checked = False Then
            If gs_varnumber <> tnvar Then
                g_message = "元のデータと変数の数が違います。"
                Return 1
            End If
        Else
            If gs_varnumber <> tnvar + 1 Then
                g_message = "元のデータと変数の数が違います。"
                Return 1
            End If
        End If
        ' Every record starts usable; a blank predictor clears its flag.
        ReDim use(tnrec - 1)
        For irec = 0 To tnrec - 1
            use(irec) = 1
        Next irec
        ReDim ynew(tnrec - 1)
        ReDim xnew(tnrec - 1, tnvar - 1)
        ' Predictor k of the model goes to xnew column k-1 in both layouts.
        For irec = 0 To tnrec - 1
            If chkTarget.Checked = False Then
                ynew(irec) = ""
                For ivar = 0 To gs_varnumber - 1
                    ' A blank cell marks the record unusable, and the rest of its predictors are
                    ' not read.
                    If CStr(gs_data(irec, ivar)) = "" Then
                        use(irec) = 0
                        Exit For
                    End If
                    xnew(irec, ivar) = CDbl(gs_data(irec, ivar))
                Next ivar
            Else
                ' A blank target is kept as "" and does not stop the record from being predicted.
                If CStr(gs_data(irec, 0)) = "" Then
                    ynew(irec) = ""
                Else
                    ynew(irec) = gs_data(irec, 0)
                End If
                For ivar = 1 To gs_varnumber - 1
                    If CStr(gs_data(irec, ivar)) = "" Then
                        use(irec) = 0
                        Exit For
                    End If
                    xnew(irec, ivar - 1) = CDbl(gs_data(irec, ivar))
                Next ivar
            End If
        Next irec
        '
        Return 0
L0:
        reset_data = 1
        g_message = "元データと構造が違う可能性があります。(reset_data)"
        Return reset_data
    End Function

    ''' <summary>
    ''' Builds the prediction table for new data from beta of the last fit. With a target column it
    ''' also shows residuals and the squared correlation of observed and predicted values over
    ''' complete rows. Records are taken in gs_data order and labeled with gs_recname1.
    ''' </summary>
    Private Function disp_zan_new() As Integer
        ' エラーがあった時にはL0に飛ぶ様に指定する。
        On Error GoTo L0

        Dim irec, ivar As Integer


        Dim ires As Integer

        Dim tnvar, icount, cmd_start As Integer
        Dim ave1, ave2, var1, var2, varco, rcorrel As Double
        ' stat_makedata is called again with mode 100, as in cmdNewPredict, so gs_data matches the
        ' layout reset_data checked.
        ires = stat_makedata(100)
        ' Exit Function returns the default 0, so the caller treats this as success and shows no
        ' message.
        If ires = 1 Then Exit Function
        tnvar = org_varnumber - 1

        ' The table has one row per row of the current sheet, and irec indexes gs_data and the use
        ' flags directly.
        cmd_start = g_rownumber(g_currentpage)


        Dim expval() As Object
        ReDim expval(cmd_start - 1)
        ' Without a target only predictions are listed; with one, observed values, residuals and
        ' R² are added.
        If chkTarget.Checked = False Then
            g_resgridrow = cmd_start
            g_resgridcol = 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "予測値"

            For irec = 0 To cmd_start - 1

                g_resgriddata(irec + 1, 0) = gs_recname1(irec)
                If use(irec) = 0 Then
                    g_resgriddata(irec + 1, 1) = ""
                Else
                    ' Here gs_varnumber equals the fitted predictor count, so beta(ivar+1) pairs
                    ' with xnew(irec, ivar).
                    expval(irec) = beta(0)
                    For ivar = 0 To gs_varnumber - 1
                        expval(irec) = expval(irec) + beta(ivar + 1) * xnew(irec, ivar)

                    Next ivar

                    ' The prediction is written as a number; unusable rows were left blank above.
                    g_resgriddata(irec + 1, 1) = expval(irec)
                End If



            Next irec
        Else
            g_resgridrow = cmd_start
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "実測値"
            g_resgriddata(0, 2) = "予測値"
            g_resgriddata(0, 3) = "残差"
            ave1 = 0.0#
            ave2 = 0.0#
            var1 = 0.0#
            var2 = 0.0#
            varco = 0.0#
            icount = 0
            For irec = 0 To cmd_start - 1

                ' Rows with a blank predictor get "" as their prediction.
                If use(irec) = 0 Then
                    expval(irec) = ""

                Else

                    ' With a target column, predictors are read from gs_data columns 1.. directly,
                    ' which line up with beta indices.
                    expval(irec) = beta(0)
                    For ivar = 1 To gs_varnumber - 1
                        expval(irec) = expval(irec) + beta(ivar) * gs_data(irec, ivar)
                    Next ivar
                    ' Only rows with both a target and a prediction enter the correlation moments,
                    ' and icount counts them.
                    If CStr(expval(irec)) <> "" And CStr(gs_data(irec, 0)) <> "" Then
                        ave1 = ave1 + gs_data(irec, 0)
                        var1 = var1 + gs_data(irec, 0) ^ 2
                        ave2 = ave2 + expval(irec)
                        var2 = var2 + expval(irec) ^ 2
                        varco = varco + gs_data(irec, 0) * expval(irec)

                        icount = icount + 1


                    End If
                End If
            Next irec

            ' r = cov/sqrt(var·var) with 1/icount moments; R² is its square. With no complete rows
            ' the cell stays blank.
            If icount > 0 Then
                'ノーマルに
                ave1 = ave1 / icount
                var1 = var1 / icount - ave1 ^ 2
                ave2 = ave2 / icount
                var2 = var2 / icount - ave2 ^ 2
                varco = varco / icount - ave1 * ave2
                rcorrel = varco / (var1 * var2) ^ (0.5)
            End If
            ' Residuals are given only when both values exist; otherwise the residual cell is
            ' blank.
            For irec = 0 To cmd_start - 1
                g_resgriddata(irec + 1, 0) = gs_recname1(irec)
                If CStr(gs_data(irec, 0)) <> "" And CStr(expval(irec)) <> "" Then
                    g_resgriddata(irec + 1, 1) = gs_data(irec, 0)
                    g_resgriddata(irec + 1, 2) = expval(irec)

                    g_resgriddata(irec + 1, 3) = gs_data(irec, 0) - expval(irec)
                Else
                    g_resgriddata(irec + 1, 1) = gs_data(irec, 0)
                    g_resgriddata(irec + 1, 2) = expval(irec)
                    g_resgriddata(irec + 1, 3) = ""
                End If
            Next irec
            ' R² sits once in row 1 of column 4.
            g_resgriddata(0, 4) = "R^2"
            If icount > 0 Then
                g_resgriddata(1, 4) = Format(rcorrel ^ 2, "0.000")
            Else
                g_resgriddata(1, 4) = ""
            End If


        End If


        g_resgridautodecimal = False
        g_resgridcaption = "新データの予測"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' With a target, formatting starts at the prediction column; without one, at column 1.
        If chkTarget.Checked = True Then
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        End If
        Return 0
L0:
        g_message = "新データの予測に問題があります。(disp_zan_new)"
        Return 1
    End Function

    ''' <summary>
    ''' Predicts new data from the last fitted model in this form: stat_makedata(100) reads the
    ''' sheet, reset_data checks the shape and splits out predictors, and disp_zan_new shows the
    ''' results.
    ''' </summary>
    Private Sub cmdNewPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewPredict.Click
        ' エラーがあった時にはL1に飛ぶ様に指定する。
        On Error GoTo L1

        g_message = "処理できません。"
        
        Dim ires, imode As Integer

        ' 測定値の数値の記録されている、行と列を求める。
        ' ここで測定値を求めるが欠損に直接関係する。
        imode = 100
        ' Mode 100 differs from the mode 4 used for fitting; a return of 1 ends the handler
        ' without a message.
        ires = stat_makedata(imode)
        If ires = 1 Then Exit Sub
        '
        ires = reset_data()
        ' A shape mismatch from reset_data is shown through the message it set.
        If ires = 1 Then GoTo L1
        ' disp_zan_new relies on the use and xnew arrays that reset_data just filled.
        ires = disp_zan_new()
        If ires = 1 Then GoTo L1
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
