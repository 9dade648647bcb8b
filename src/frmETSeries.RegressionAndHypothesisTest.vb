' Runs the time-series regression and reports its results, its in-sample fitted values and its
' out-of-sample predictions, and tests joint linear hypotheses on the coefficients. Each handler
' first calls set_tsdata and then the matching estimation helper (set_tsregvar or set_tsypred),
' copies the results into the shared g_resgriddata array, and replaces the single shared
' g_frmResultGrid with a new grid form that shows it. The hypothesis test depends on that sharing:
' cmdREdit_Click opens an editable restriction grid, and cmdRTest_Click later reads the edited
' cells back from whatever g_frmResultGrid is open at that moment. On any failure a handler shows
' the current g_message in a message box.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class frmETSeries
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the coefficient table in g_resgriddata. Row 0 holds the headers, rows 1 to
    ''' ts_varnumber-1 hold the regressors, row ts_varnumber holds the intercept (parameter index
    ''' 0), and the last two rows hold the fit statistics. Standard errors, p-values and intervals
    ''' come from the HAC arrays (ts_stzerr, ts_zprob, normal quantile) or from the OLS arrays
    ''' (ts_stterr, ts_tprob, t quantile), depending on chkHAC.
    ''' </summary>
    Private Sub cmdAReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAReg.Click
        Dim i, ic As Integer
        On Error GoTo ERR_EXIT
        g_message = "時系列回帰分析の計算に問題があります。"
        ' A return of 1 means failure. The empty Then branch then drops through to ERR_EXIT, which
        ' shows the message set just above.
        ic = set_tsdata()
        If ic = 1 Then
        Else
            ic = set_tsregvar()
            If ic = 1 Then
                GoTo ERR_EXIT
            End If
            ' The upper bounds are inclusive, so rows run from 0 to ts_varnumber+2 and columns
            ' from 0 to 8. With ts_varnumber=4 the regressors fill rows 1-3, the intercept row 4,
            ' the statistic labels row 5 and their values row 6.
            g_resgridrow = ts_varnumber + 2
            g_resgridcol = 8
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            ' The name at index 0 gets no coefficient row, because parameter index 0 is the
            ' intercept. It is shown only in the header corner.
            g_resgriddata(0, 0) = ts_varname(0)
            For i = 1 To ts_varnumber - 1
                g_resgriddata(i, 0) = ts_varname(i)
            Next i
            g_resgriddata(ts_varnumber, 0) = "切片"
            g_resgriddata(0, 1) = "偏回帰係数"
            g_resgriddata(0, 2) = "標準化係数"
            g_resgriddata(0, 3) = "標準誤差"
            If chkHAC.Checked = True Then
                g_resgriddata(0, 4) = "z値"
            Else
                ' The residual degrees of freedom are the records minus the coefficients, counting
                ' the intercept. For example, 50 records and ts_varnumber=4 give df=46.
                g_resgriddata(0, 4) = "t値 (df=" & VB.Format(ts_recnumber - ts_varnumber) & ")"
            End If
            g_resgriddata(0, 5) = "p値"
            ' With gs_sigvalue=0.05 the headers read "95.0%下限" and "95.0%上限", and the bounds below
            ' use the quantile at 0.025.
            g_resgriddata(0, 6) = VB.Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
            g_resgriddata(0, 7) = VB.Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
            If chkHAC.Checked = True Then
                For i = 1 To ts_varnumber - 1
                    g_resgriddata(i, 0) = ts_varname(i)
                    g_resgriddata(i, 1) = ts_bparam(i)
                    g_resgriddata(i, 2) = ts_bsparam(i)
                    g_resgriddata(i, 3) = ts_stzerr(i)
                    g_resgriddata(i, 4) = ts_bparam(i) / ts_stzerr(i)
                    ' For gs_signif 0 or 2 the stored probability is doubled. Any other value
                    ' shows it unchanged.
                    If gs_signif = 0 Or gs_signif = 2 Then
                        g_resgriddata(i, 5) = 2 * ts_zprob(i)
                    Else
                        g_resgriddata(i, 5) = ts_zprob(i)
                    End If
                    ' The interval is the coefficient plus or minus the standard error times
                    ' vnorm_dist at half the significance level. The same quantile is used on both
                    ' sides.
                    g_resgriddata(i, 6) = ts_bparam(i) - ts_stzerr(i) * vnorm_dist(gs_sigvalue / 2)
                    g_resgriddata(i, 7) = ts_bparam(i) + ts_stzerr(i) * vnorm_dist(gs_sigvalue / 2)
                Next i
                ' The intercept comes last in the table but is read from index 0 of every
                ' parameter array.
                g_resgriddata(ts_varnumber, 0) = "切片"
                g_resgriddata(ts_varnumber, 1) = ts_bparam(0)
                g_resgriddata(ts_varnumber, 2) = ts_bsparam(0)
                g_resgriddata(ts_varnumber, 3) = ts_stzerr(0)
                g_resgriddata(ts_varnumber, 4) = ts_bparam(0) / ts_stzerr(0)
                If gs_signif = 0 Or gs_signif = 2 Then
                    g_resgriddata(ts_varnumber, 5) = 2 * ts_zprob(0)
                Else
                    g_resgriddata(ts_varnumber, 5) = ts_zprob(0)
                End If
                g_resgriddata(ts_varnumber, 6) = ts_bparam(0) - ts_stzerr(0) * vnorm_dist(gs_sigvalue / 2)
                g_resgriddata(ts_varnumber, 7) = ts_bparam(0) + ts_stzerr(0) * vnorm_dist(gs_sigvalue / 2)
            Else
                For i = 1 To ts_varnumber - 1
                    g_resgriddata(i, 0) = ts_varname(i)
                    g_resgriddata(i, 1) = ts_bparam(i)
                    g_resgriddata(i, 2) = ts_bsparam(i)
                    g_resgriddata(i, 3) = ts_stterr(i)
                    g_resgriddata(i, 4) = ts_bparam(i) / ts_stterr(i)
                    If gs_signif = 0 Or gs_signif = 2 Then
                        g_resgriddata(i, 5) = 2 * ts_tprob(i)
                    Else
                        g_resgriddata(i, 5) = ts_tprob(i)
                    End If
                    ' The non-HAC interval uses the t quantile with the same df as the t header.
                    g_resgriddata(i, 6) = ts_bparam(i) - ts_stterr(i) * vt_dist(ts_recnumber - ts_varnumber, gs_sigvalue / 2)
                    g_resgriddata(i, 7) = ts_bparam(i) + ts_stterr(i) * vt_dist(ts_recnumber - ts_varnumber, gs_sigvalue / 2)
                Next i
                g_resgriddata(ts_varnumber, 0) = "切片"
                g_resgriddata(ts_varnumber, 1) = ts_bparam(0)
                g_resgriddata(ts_varnumber, 2) = ts_bsparam(0)
                g_resgriddata(ts_varnumber, 3) = ts_stterr(0)
                g_resgriddata(ts_varnumber, 4) = ts_bparam(0) / ts_stterr(0)
                If gs_signif = 0 Or gs_signif = 2 Then
                    g_resgriddata(ts_varnumber, 5) = 2 * ts_tprob(0)
                Else
                    g_resgriddata(ts_varnumber, 5) = ts_tprob(0)
                End If
                g_resgriddata(ts_varnumber, 6) = ts_bparam(0) - ts_stterr(0) * vt_dist(ts_recnumber - ts_varnumber, gs_sigvalue / 2)
                g_resgriddata(ts_varnumber, 7) = ts_bparam(0) + ts_stterr(0) * vt_dist(ts_recnumber - ts_varnumber, gs_sigvalue / 2)
            End If
            g_resgriddata(ts_varnumber + 1, 1) = "R"
            g_resgriddata(ts_varnumber + 1, 2) = "R^2"
            g_resgriddata(ts_varnumber + 1, 3) = "調整済R"
            g_resgriddata(ts_varnumber + 1, 4) = "調整済R^2"
            g_resgriddata(ts_varnumber + 1, 5) = "有効性F値"
            g_resgriddata(ts_varnumber + 1, 6) = "有効性p値"
            ' R and adjusted R are the square roots of ts_r2 and ts_rb2.
            g_resgriddata(g_resgridrow, 1) = ts_r2 ^ 0.5
            g_resgriddata(g_resgridrow, 2) = ts_r2
            g_resgriddata(g_resgridrow, 3) = ts_rb2 ^ 0.5
            g_resgriddata(g_resgridrow, 4) = ts_rb2
            ' Only the HAC run adds a seventh statistic column, the HACmparam value labelled
            ' m(HAC).
            If chkHAC.Checked = True Then
                g_resgriddata(g_resgridrow, 5) = ts_zfval
                g_resgriddata(g_resgridrow, 6) = ts_zfprob
                g_resgriddata(ts_varnumber + 1, 7) = "m(HAC)"
                g_resgriddata(g_resgridrow, 7) = HACmparam
            Else
                g_resgriddata(g_resgridrow, 5) = ts_tfval
                g_resgriddata(g_resgridrow, 6) = ts_tfprob
            End If
            g_resgriddata(g_resgridrow, 0) = "N=" & VB.Format(ts_recnumber)
            ' Column 8 is used only in rows 1-4, which hold the BIC and AIC label/value pairs.
            g_resgriddata(1, 8) = "BIC"
            g_resgriddata(2, 8) = ts_BIC
            g_resgriddata(3, 8) = "AIC"
            g_resgriddata(4, 8) = ts_AIC
            g_resgridautodecimal = False
            g_resgridcaption = "偏回帰係数と検定"
            ' Only one result grid exists at a time. Opening this one closes any hypothesis-edit
            ' grid, so cmdRTest would then read this table instead.
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid()
            ' The format ranges are inclusive (row, column) rectangles. Coefficients get four
            ' decimals, R through adjusted R² three, the F value and p-value four, and BIC/AIC
            ' three.
            g_frmResultGrid.set_format(1, 1, ts_varnumber, 7, "0.0000")
            g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 4, "0.000")
            g_frmResultGrid.set_format(g_resgridrow, 5, g_resgridrow, 6, "0.0000")
            g_frmResultGrid.set_format(1, 8, 4, 8, "0.000")
            Exit Sub
        End If
' Every failure path, including runtime errors caught by On Error, ends here.
ERR_EXIT:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Lists each record's observed value (column 0 of ts_data), the OLS fitted value from ts_yreg
    ''' and their difference, one record per grid row.
    ''' </summary>
    Private Sub cmdOLSPred_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOLSPred.Click
        Dim ic As Integer
        Dim i As Integer
        On Error GoTo ERR_EXIT
        g_message = "OLS予測の計算に問題があります。"
        ic = set_tsdata()
        If ic = 1 Then
        Else
            ic = set_tsregvar()
            If ic = 1 Then
                GoTo ERR_EXIT
            End If
            ' Row 0 is the header, so record i lands on row i+1 and the row count equals
            ' ts_recnumber.
            g_resgridrow = ts_recnumber
            g_resgridcol = 3
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "実測値"
            g_resgriddata(0, 2) = "OLS予測値"
            g_resgriddata(0, 3) = "OLS残差"
            For i = 0 To ts_recnumber - 1
                g_resgriddata(i + 1, 0) = ts_recname(i)
                g_resgriddata(i + 1, 1) = ts_data(i, 0)
                g_resgriddata(i + 1, 2) = ts_yreg(i)
                ' The residual is observed minus fitted. For example, observed 12.5 with fitted
                ' 11.8 gives 0.7.
                g_resgriddata(i + 1, 3) = ts_data(i, 0) - ts_yreg(i)
            Next i
            g_resgridautodecimal = False
            g_resgridcaption = "OLS予測値と残差"
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid()
            ' Column 1, the observed value, keeps its raw form. Only the fitted and residual
            ' columns are formatted.
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.0000")
            Exit Sub
        End If
ERR_EXIT:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Shows predictions from set_tsypred next to the observed series, together with the RMSFE and
    ''' the correlation statistic ts_rval.
    ''' </summary>
    Private Sub cmdPred_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPred.Click
        Dim mstep As Integer
        Dim ic As Integer
        Dim i As Integer
        On Error GoTo ERR_EXIT
        g_message = "OLS残差の計算に問題があります。"
        ic = set_tsdata()
        If ic = 1 Then
        Else
            ic = set_tsypred()
            If ic = 1 Then
                GoTo ERR_EXIT
            End If
            ' Val turns non-numeric text into 0. Record mstep-1 is the first one that gets a
            ' prediction.
            mstep = VB.Val(txtMinPiriod.Text)
            g_resgridrow = ts_recnumber
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "実測値"
            g_resgriddata(0, 2) = "予測値"
            g_resgriddata(0, 3) = "残差"
            For i = 0 To ts_recnumber - 1
                g_resgriddata(i + 1, 0) = ts_recname(i)
                g_resgriddata(i + 1, 1) = ts_data(i, 0)
            Next i
            ' Rows before the first predicted record keep blank prediction and residual cells.
            ' With mstep=10, predictions start at record index 9, which is grid row 10.
            For i = mstep - 1 To ts_recnumber - 1
                g_resgriddata(i + 1, 2) = ts_ypred(i)
                g_resgriddata(i + 1, 3) = ts_data(i, 0) - ts_ypred(i)
            Next i
            ' The summary fills rows 1-6 of column 4. Fewer than six records overflow the array,
            ' and the error is reported through ERR_EXIT.
            g_resgriddata(1, 4) = "RMSFE"
            g_resgriddata(2, 4) = ts_rmsfe
            g_resgriddata(3, 4) = "R"
            g_resgriddata(4, 4) = ts_rval
            g_resgriddata(5, 4) = "R^2"
            ' R² is computed here as the square of ts_rval.
            g_resgriddata(6, 4) = ts_rval ^ 2
            g_resgridautodecimal = False
            g_resgridcaption = "予測値と残差"
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid()
            g_frmResultGrid.set_format(4, 2, g_resgridrow, 3, "0.0000")
            g_frmResultGrid.set_format(1, 4, 6, 4, "0.000")
            Exit Sub
        End If
ERR_EXIT:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens an editable grid of linear restrictions on the coefficients, in the layout that
    ''' cmdRTest_Click reads back. The default content sets each slope to zero.
    ''' </summary>
    Private Sub cmdREdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdREdit.Click
        Dim ic As Integer
        Dim i, j As Integer
        On Error GoTo ERR_EXIT
        g_message = "処理できません。"
        ic = set_tsdata()
        If ic = 1 Then
        Else
            ' With no variables or no lags selected, control falls through to ERR_EXIT with the
            ' matching instruction message.
            If gs_varnumber = 0 Then
                g_message = "変数選択を行って下さい。"
            ElseIf ts_varnumber = 0 Then
                g_message = "変数ラグ選択を行って下さい。"
            Else
                ' There is one row per coefficient. The columns are: the label, the ts_varnumber-1
                ' regressor coefficients, the intercept coefficient, "=" and the right-hand side.
                g_resgridrow = ts_varnumber
                g_resgridcol = ts_varnumber + 2
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                For i = 0 To ts_varnumber - 1
                    g_resgriddata(i + 1, 0) = "制約" & VB.Format(i + 1)
                Next i
                For j = 0 To ts_varnumber - 2
                    g_resgriddata(0, j + 1) = ts_varname(j + 1)
                Next j
                g_resgriddata(0, ts_varnumber) = "切片"
                ' A 1 on the diagonal for each regressor gives one restriction per slope. For
                ' example, ts_varnumber=4 gives x1=0, x2=0 and x3=0.
                For i = 0 To ts_varnumber - 2
                    For j = 0 To ts_varnumber - 2
                        If i = j Then
                            g_resgriddata(i + 1, j + 1) = 1
                        End If
                    Next j
                Next i
                ' The last restriction row gets no right-hand side, so cmdRTest ignores it unless
                ' the user fills it in.
                For i = 0 To ts_varnumber - 2
                    g_resgriddata(i + 1, ts_varnumber + 1) = "="
                    g_resgriddata(i + 1, ts_varnumber + 2) = "0"
                Next i
                g_resgridautodecimal = False
                g_resgridcaption = "結合仮説編集"
                If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
                g_frmResultGrid = New frmResultGrid()
                Exit Sub
            End If
        End If
ERR_EXIT:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Reads the edited restriction grid into R (gs_restmat) and r (gs_restvec), re-estimates the
    ''' model, and prints a Wald-type test of Rb=r divided by the number of restrictions. It uses a
    ''' chi-square p-value under HAC and an F p-value otherwise.
    ''' </summary>
    Private Sub cmdRTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRTest.Click
        Dim ic As Integer
        Dim i, j, k As Integer
        Dim nf, nfd1, nfd2 As Integer
        Dim r_matrix(,) As Double
        Dim RACV(,) As Double
        Dim rsigma(,) As Double
        Dim rsigmainv(,) As Double
        Dim nr As Integer
        Dim sr() As Double
        Dim q As Double
        Dim s1, s2 As String
        On Error GoTo ERR_EXIT
        g_message = "結合仮説検定に問題があります。"
        ic = set_tsdata()
        If ic = 1 Then
        Else
            If gs_varnumber = 0 Then
                g_message = "変数選択を行って下さい。"
            ElseIf ts_varnumber = 0 Then
                g_message = "変数ラグ選択を行って下さい。"
            Else
                ' The grid is read from g_frmResultGrid, so the restriction grid must be the last
                ' result grid opened.
                If IsNothing(g_frmResultGrid) = False Then
                    nf = g_frmResultGrid.grdData.RowCount()
                    nfd1 = g_frmResultGrid.grdData.ColumnCount()
                    ' The grid is indexed as (column, row). The last column is the right-hand
                    ' side, the one before it is skipped, and the rest are coefficients.
                    ReDim r_matrix(nf - 1, nfd1 - 3)
                    ReDim gs_restvec(nf - 1)
                    i = 0
                    For k = 0 To nf - 1
                        ' Rows with an empty right-hand side are skipped. The kept rows are packed
                        ' from index 0 by counter i.
                        If CStr(g_frmResultGrid.grdData(nfd1 - 1, k).Value) <> "" Then
                            gs_restvec(i) = CDbl(g_frmResultGrid.grdData(nfd1 - 1, k).Value)
                            For j = 0 To nfd1 - 3
                                If CStr(g_frmResultGrid.grdData(j, k).Value) = "" Then
                                    r_matrix(i, j) = 0
                                Else
                                    ' A non-numeric cell makes CDbl fail, and the error is
                                    ' reported through ERR_EXIT. Empty coefficient cells count as
                                    ' 0.
                                    r_matrix(i, j) = CDbl(g_frmResultGrid.grdData(j, k).Value)
                                End If
                            Next j
                            i = i + 1
                        End If
                    Next k
                    gs_nqrest = i
                    If gs_nqrest = 0 Then
                        g_message = "仮説がないため、編集結果を取得できません。"
                        GoTo ERR_EXIT
                    End If
                    ReDim Preserve gs_restvec(gs_nqrest - 1)
                    ' The intercept column (index ts_varnumber-1) moves to position 0, and the
                    ' regressors shift up one. This matches ts_bparam, where index 0 is the
                    ' intercept.
                    ReDim gs_restmat(gs_nqrest - 1, ts_varnumber - 1)
                    For i = 0 To gs_nqrest - 1
                        gs_restmat(i, 0) = r_matrix(i, ts_varnumber - 1)
                        For j = 0 To ts_varnumber - 2
                            gs_restmat(i, j + 1) = r_matrix(i, j)
                        Next j
                    Next i
                Else
                    g_message = "結合仮説編集グリッドが開いていないので読み込めません。"
                    GoTo ERR_EXIT
                End If
                ' The model is estimated only after the restrictions are read, so b and its
                ' covariance belong to the current selection.
                ic = set_tsregvar()
                If ic = 1 Then
                    GoTo ERR_EXIT
                End If
                ReDim rsigma(ts_varnumber - 1, ts_varnumber - 1)
                ' The covariance comes from the HAC matrix or from the ordinary matrix, following
                ' the same checkbox as the coefficient table.
                If chkHAC.Checked = True Then
                    For i = 0 To ts_varnumber - 1
                        For j = 0 To ts_varnumber - 1
                            rsigma(i, j) = ts_zzsigma(i, j)
                        Next j
                    Next i
                Else
                    For i = 0 To ts_varnumber - 1
                        For j = 0 To ts_varnumber - 1
                            rsigma(i, j) = ts_tzsigma(i, j)
                        Next j
                    Next i
                End If
                ' RACV is R·Σ·Rᵀ, of size restrictions × restrictions.
                ReDim RACV(gs_nqrest - 1, gs_nqrest - 1)
                ReDim rsigmainv(gs_nqrest - 1, gs_nqrest - 1)
                For i = 0 To gs_nqrest - 1
                    For j = 0 To gs_nqrest - 1
                        RACV(i, j) = 0
                        For k = 0 To ts_varnumber - 1
                            For nr = 0 To ts_varnumber - 1
                                RACV(i, j) = RACV(i, j) + gs_restmat(i, k) * rsigma(k, nr) * gs_restmat(j, nr)
                            Next nr
                        Next k
                    Next j
                Next i
                ' mat_inv returns 0 on failure. Here that is treated as an error, for example when
                ' the restrictions cannot be inverted.
                ic = mat_inv(RACV, gs_nqrest, rsigmainv)
                If ic = 0 Then
                    GoTo ERR_EXIT
                End If
                ' sr is the distance from the hypothesis, R·b − r.
                ReDim sr(gs_nqrest - 1)
                For i = 0 To gs_nqrest - 1
                    sr(i) = 0
                    For k = 0 To ts_varnumber - 1
                        sr(i) = sr(i) + gs_restmat(i, k) * ts_bparam(k)
                    Next k
                    sr(i) = sr(i) - gs_restvec(i)
                Next i
                ' q is the quadratic form srᵀ·(RΣRᵀ)⁻¹·sr.
                q = 0
                For i = 0 To gs_nqrest - 1
                    For j = 0 To gs_nqrest - 1
                        q = q + sr(i) * rsigmainv(i, j) * sr(j)
                    Next j
                Next i
                ' Dividing by the number of restrictions gives the F form. For example, a Wald
                ' value of 7.2 with 2 restrictions gives F=3.6.
                If chkHAC.Checked = True Then
                    nf = gs_nqrest
                    q = q / nf
                Else
                    nf = gs_nqrest
                    ' The denominator df, records minus coefficients, is the same as the t df in
                    ' cmdAReg. For example, 50 records and 4 coefficients give 46.
                    nfd2 = ts_recnumber - (ts_varnumber - 1) - 1
                    q = q / nf
                End If
                s1 = "結合仮説の検定（係数は変数名で表します）"
                resprint(s1)
                s1 = ""
                resprint(s1)
                s1 = "結合係数"
                resprint(s1)
                s1 = ""
                ' Each restriction is written out as an equation. A coefficient of 1 prints as
                ' "+x1", a positive value as "+2*x1", a negative value as "-1*x2", and 0 is
                ' omitted. The intercept comes last and the right-hand side follows "=".
                For i = 0 To gs_nqrest - 1
                    s2 = ""
                    For k = 1 To ts_varnumber - 1
                        If gs_restmat(i, k) = 1 Then
                            s2 = s2 & "+" & ts_varname(k)
                        Else
                            If gs_restmat(i, k) > 0 Then
                                s2 = s2 & "+" & VB.Format(gs_restmat(i, k)) & "*" & ts_varname(k)
                            Else
                                If gs_restmat(i, k) < 0 Then
                                    s2 = s2 & VB.Format(gs_restmat(i, k)) & "*" & ts_varname(k)
                                End If
                            End If
                        End If
                    Next k
                    If gs_restmat(i, 0) = 1 Then
                        s2 = s2 & "+切片"
                    Else
                        If gs_restmat(i, 0) > 0 Then
                            s2 = s2 & "+" & VB.Format(gs_restmat(i, 0)) & "*切片"
                        Else
                            If gs_restmat(i, 0) < 0 Then
                                s2 = s2 & VB.Format(gs_restmat(i, 0)) & "*切片"
                            End If
                        End If
                    End If
                    s2 = s2 & "=" & VB.Format(gs_restvec(i))
                    ' A leading "+" is stripped, so the coefficients x1=1, x2=-1 with 0 on the
                    ' right print as "x1-1*x2=0". Restrictions are separated by commas.
                    If SLeft(s2, 1) = "+" Then
                        s2 = SRight(s2, Len(s2) - 1)
                    End If
                    If i < gs_nqrest - 1 Then
                        s1 = s1 & s2 & ","
                    Else
                        s1 = s1 & s2
                    End If
                Next i
                resprint(s1)
                s1 = "結合仮説検定"
                resprint(s1)
                If chkHAC.Checked = True Then
                    s1 = "　F検定値 　　　　" & VB.Format(q, g_dec)
                    resprint(s1)
                    s1 = "　自由度　　　　　" & VB.Format(nf) & " , ∞"
                    resprint(s1)
                    ' Under HAC the p-value is the chi-square tail of q·nf with nf df. This is why
                    ' the df are shown as "nf, ∞".
                    s1 = "　確率値　　　　　" & VB.Format(pchi2_dist(nf, q * nf), g_dec)
                    resprint(s1)
                Else
                    s1 = "　F検定値 　　　　" & VB.Format(q, g_dec)
                    resprint(s1)
                    ' With a single restriction, F is the square of t, so the reference t value is
                    ' √q.
                    If nf = 1 Then
                        s1 = "　参考t値 　　　　" & VB.Format(q ^ 0.5, g_dec)
                        resprint(s1)
                    End If
                    s1 = "　自由度　　　　　" & VB.Format(nf) & " , " & VB.Format(nfd2)
                    resprint(s1)
                    ' The ordinary p-value comes from the F distribution with (nf, nfd2) df.
                    s1 = "　確率値　　　　　" & VB.Format(pf_dist(nf, nfd2, q), g_dec)
                    resprint(s1)
                End If
                s1 = ""
                resprint(s1)
                s1 = "注）ADFテストの場合のF臨界値は「解説」ボタンをクリックして下さい。"
                resprint(s1)
                g_restextcaption = "結合仮説検定"
                ' The printed text is shown in a new result text form, which replaces any earlier
                ' one.
                If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
                g_frmResultText = New frmResultText
                g_frmResultText.Width = 520
                g_frmResultText.Height = 200
                Exit Sub
            End If
        End If
ERR_EXIT:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

End Class
