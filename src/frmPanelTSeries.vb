' Fits lagged panel regressions in which each target value is explained by every variable's values
' from earlier rows, and shows coefficients, residuals, forecasts, correlations and rolling
' validation results in the shared result grid or graph. The analysis handlers call stat_makedata
' and read period and npred from the text boxes. set_paneldata then builds the panel matrix, and
' set_panelregvar or set_crossregvar fills form-level arrays that the handler copies into
' Main.g_resgriddata or Main.g_resgraphdata. When chkTSeries is checked, cmdTSData must run first:
' calc_tseries builds a trend-plus-cycle forecast per target in tspredict2, which set_paneldata
' appends as an extra regressor column. tseriesOK and pcurrentpage record that this step is
' current, and changes to the period, horizon, band, cycle, target or checkbox clear tseriesOK.
Option Compare Text
Public Class frmPanelTSeries
#Region "Windowsフォーム用"
    ''' <summary>
    ''' Attaches the form to the analysis MDI window and shows it at once, so constructing the form
    ''' is enough to display it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しはWindows フォーム デザイナで必要です。
        InitializeComponent()

        'MDIクライアントの設定
        Me.MdiParent = Main.g_frmMDIAnalysis

        Me.Show()
    End Sub

    ''' <summary>
    ''' Clears Main.g_frmPanelTSeries when the window is disposed, so no reference to the dead form
    ''' remains there.
    ''' </summary>
    Private Sub frmPanelReg_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Main.g_frmPanelTSeries = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Number of lag blocks; each block adds one column per variable to the panel.
    ''' </summary>
    Dim period As Integer
    ''' <summary>
    ''' Panel row count, gs_recnumber(0) - period - (npred - 1). With 10 records, period 2 and npred
    ''' 1 this is 8.
    ''' </summary>
    Dim precnumber As Integer
    ''' <summary>
    ''' Column count with slot 0 for the target or the intercept. Handlers first set
    ''' gs_varnumber*period+2 to size result arrays; set_paneldata resets it to
    ''' gs_varnumber*period+1 and adds 1 when the time-series column is present.
    ''' </summary>
    Dim pvarnumber As Integer
    ''' <summary>
    ''' Name per panel column: the target in slot 0, then lag names with suffix _k for lag k, then
    ''' an _ts name when the time-series column is used.
    ''' </summary>
    Dim pvarname() As String
    ''' <summary>
    ''' Record name of the target row of each panel row.
    ''' </summary>
    Dim precname() As String
    ''' <summary>
    ''' Panel matrix: column 0 the target, columns 1.. the lagged values of all variables and, with
    ''' the time-series option, one last column taken from tspredict2.
    ''' </summary>
    Dim panel(,) As Double
    ''' <summary>
    ''' Index of the target chosen in cmbObjective; it indexes the columns of gs_data and of the
    ''' result arrays.
    ''' </summary>
    Dim ovar As Integer
    Dim movar As Integer
    ''' <summary>
    ''' Regression coefficients, row 0 the intercept, one column per target variable.
    ''' </summary>
    Dim bparam(,) As Double
    ''' <summary>
    ''' Standardised coefficients in the same layout as bparam, row 0 kept at 0.
    ''' </summary>
    Dim bsparam(,) As Double
    ''' <summary>
    ''' Fitted value per panel row and target; the extra row precnumber holds the npred-step
    ''' forecast.
    ''' </summary>
    Dim yreg(,) As Double
    ''' <summary>
    ''' Per target, the correlation between observed and fitted values, or between observed and
    ''' out-of-sample values after validation.
    ''' </summary>
    Dim rval() As Double
    ''' <summary>
    ''' Regressor vector for the forecast, laid out like a panel row; slot 0 is not used.
    ''' </summary>
    Dim predict() As Double
    ''' <summary>
    ''' Residual degrees of freedom of the last fit.
    ''' </summary>
    Dim df As Integer
    ''' <summary>
    ''' t statistics and their p-values, laid out like bparam.
    ''' </summary>
    Dim tvalue(,) As Double
    Dim pvalue(,) As Double
    ''' <summary>
    ''' Correlation matrix of all panel columns, filled by cmdPanelCorrel.
    ''' </summary>
    Dim pcorrel(,) As Double
    ''' <summary>
    ''' Forecast horizon: regressors lie at least npred rows before their target.
    ''' </summary>
    Dim npred As Integer
    ''' <summary>
    ''' Number of trailing panel rows predicted out of sample by set_crossregvar.
    ''' </summary>
    Dim ncross As Integer
    ''' <summary>
    ''' 1 after cmdTSData has completed; every setting that affects tspredict2 resets it to 0.
    ''' </summary>
    Dim tseriesOK As Integer
    ''' <summary>
    ''' Time-series forecast of one variable for rows 0..gs_recnumber(0)+npred-1, holding the
    ''' missing-value marker where no forecast was made.
    ''' </summary>
    Dim tspredict() As Double
    ''' <summary>
    ''' tspredict copied per variable: row = data row, column = variable.
    ''' </summary>
    Dim tspredict2(,) As Double
    ''' <summary>
    ''' Loop counter of add_tseries; one past the last row of the current fitting window plus npred.
    ''' </summary>
    Dim maxts As Integer
    ''' <summary>
    ''' Working data for the trend regressions: column 0 the value, column 1 the time index starting
    ''' at 1.
    ''' </summary>
    Dim ts_data(,) As Double
    Dim ts_varnumber As Integer
    Dim ts_recnumber As Integer
    ''' <summary>
    ''' Column means and sample covariances of ts_data, set by set_tscovar.
    ''' </summary>
    Dim ts_mean() As Double
    Dim ts_covar(,) As Double
    ''' <summary>
    ''' Coefficients of the latest trend fit, intercept first.
    ''' </summary>
    Dim breg() As Double
    ''' <summary>
    ''' Trend or amplitude values from the latest fit, covering the fitted rows and the extrapolated
    ''' ones.
    ''' </summary>
    Dim tsyreg() As Double
    ''' <summary>
    ''' Window sizes for one add_tseries pass: rmax observed rows, emax = npred extrapolated rows,
    ''' nmax their sum.
    ''' </summary>
    Dim rmax As Integer
    Dim emax As Integer
    Dim nmax As Integer
    ''' <summary>
    ''' First and last data row of the fitted range; dstart is always 0 as set here.
    ''' </summary>
    Dim dstart As Integer
    Dim dend As Integer
    ''' <summary>
    ''' Components of the current pass: trend, amplitude factor, cycle, and the remaining residual
    ''' series rdata.
    ''' </summary>
    Dim datrend() As Double
    Dim damp() As Double
    Dim dcycle() As Double
    Dim rdata() As Double
    ''' <summary>
    ''' Copy of rdata after detrending, taken before the amplitude and cycle steps.
    ''' </summary>
    Dim prdata() As Double
    ''' <summary>
    ''' Mean absolute residual used to scale the amplitude data.
    ''' </summary>
    Dim ampave As Double
    ''' <summary>
    ''' Data row of panel row 0's target, period + npred - 1.
    ''' </summary>
    Dim pstart As Integer
    ''' <summary>
    ''' First data row with a time-series forecast, or 0 when the option is off.
    ''' </summary>
    Dim tstart As Integer
    ''' <summary>
    ''' First panel row used in the fits, so rows without a time-series value are skipped.
    ''' </summary>
    Dim ptstart As Integer
    ''' <summary>
    ''' Cycle lengths parsed from txtCycle: nmd entries in md, the largest in maxmd.
    ''' </summary>
    Dim nmd As Integer
    Dim md(9) As Integer
    Dim maxmd As Integer
    ''' <summary>
    ''' Grid page that was current when cmdTSData last ran.
    ''' </summary>
    Dim pcurrentpage As Integer
    Dim ts_reqpoint As Double
    Dim ts_sreqpoint As Double
    ''' <summary>
    ''' Kernel weights of the current local trend fit.
    ''' </summary>
    Dim weight() As Double
    ''' <summary>
    ''' Kernel bandwidth read from txtPBand.
    ''' </summary>
    Dim pband As Double

    Private Sub frmPanelReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ウィンドウを右上へ
        Me.Top = 0
        ' Places the window at the top right of the MDI parent, 25 pixels in from its right edge.
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25
        ' Starts with the time-series option off and marked as not set up.
        chkTSeries.Checked = False
        tseriesOK = 0
        lblTSeries.Text = "未設定です。"
    End Sub

    '変数設定ボタンの動作
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' Opens the variable settings form and clears tseriesOK, so a time-series run is needed
        ' again before analysis with chkTSeries checked.
        Main.g_frmSt_Set = New frmSt_Set
        tseriesOK = 0
    End Sub

    'メインルーチン
    Private Sub cmdPanelReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPanelReg.Click
        On Error GoTo FuncError

        Dim i, rec, var, line, res As Integer
        Dim ret As Integer

        Main.g_message = "処理できません。"
        ' A return of 1 ends the handler without a message from this form.
        ret = stat_makedata(4)
        If ret = 1 Then
            Exit Sub
        End If

        ' Without the time-series option no rows are skipped: tstart 0 makes set_paneldata set
        ' ptstart to 0.
        If chkTSeries.Checked = False Then
            tstart = 0
        End If

        period = CInt(Val(txtPeriod.Text))
        npred = CInt(Val(txtPredict.Text))
        pvarnumber = gs_varnumber * period + 2       '定数項、目的変数 + Var(ｔ－ｊ)=gs_varnumber*period
        precnumber = gs_recnumber(0) - period - (npred - 1)    '期間を表すので現実のデータ数＝gs_recnumber(0)

        If chkTSeries.Checked Then
            ' The time-series column is valid only if cmdTSData ran after the last settings change
            ' and on the same grid page; otherwise the user is sent back to it.
            If tseriesOK = 0 Or pcurrentpage <> Main.g_currentpage Then
                MsgBox("時系列設定ボタンをクリックしてから始めて下さい。設定には多少時間がかかります。", MsgBoxStyle.Exclamation)
                lblTSeries.Text = "未設定です。"
                Exit Sub
            End If
        End If

        ' The result arrays are sized with the +2 column count, which has room for the time-series
        ' column; without it the last row is simply left empty.
        ReDim bparam(pvarnumber - 1, gs_varnumber - 1)                '偏回帰係数
        ReDim bsparam(pvarnumber - 1, gs_varnumber - 1)               '標準偏回帰係数
        ReDim tvalue(pvarnumber - 1, gs_varnumber - 1)
        ReDim pvalue(pvarnumber - 1, gs_varnumber - 1)
        ' yreg gets precnumber+1 rows so the forecast fits after the fitted rows.
        ReDim yreg(precnumber, gs_varnumber - 1)
        ReDim rval(gs_varnumber - 1)

        'N個 (すべて)
        If cmbObjective.Text = "すべて" Then
            '変数ごとのパネルデータ設定
            For var = 0 To gs_varnumber - 1
                ' The panel is rebuilt for each target because column 0 and the time-series column
                ' depend on it; both helpers return 1 with Main.g_message already set.
                res = set_paneldata(var) : If res = 1 Then GoTo FuncError
                res = set_panelregvar(var) : If res = 1 Then GoTo FuncError
            Next var
            ' 結果配列への設定
            Main.g_resgridrow = pvarnumber + 1
            ' Each target takes three columns: coefficient, standardised coefficient and p-value.
            ' Row 0 holds headers, then the lag rows, the time-series row, the intercept row
            ' pvarnumber, and the R row pvarnumber+1.
            Main.g_resgridcol = 3 * gs_varnumber
            ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)
            For rec = 0 To period - 1
                For var = 0 To gs_varnumber - 1
                    ' Labels follow the panel column order: row rec*gs_varnumber+var+1 is variable
                    ' var at lag rec+npred, so with npred 2 the first block carries the suffix _2.
                    i = rec * gs_varnumber + var
                    Main.g_resgriddata(i + 1, 0) = gs_varname(var) & "_" & Format$(rec + 1 + (npred - 1), "")
                Next var
            Next rec
            ' Relabels row pvarnumber-1 from pvarname, which holds the time-series column name
            ' when that option is on.
            Main.g_resgriddata(pvarnumber - 1, 0) = pvarname(pvarnumber - 1)
            Main.g_resgriddata(pvarnumber, 0) = "切片"
            For var = 0 To gs_varnumber - 1
                Main.g_resgriddata(0, 3 * var + 1) = gs_varname(var) & ":偏回帰:"
                Main.g_resgriddata(0, 3 * var + 2) = "標準化"
                Main.g_resgriddata(0, 3 * var + 3) = "確率値"
            Next var
            ' bparam row 0 is the intercept, so coefficient rows shift up by one and the intercept
            ' is written last, at row pvarnumber.
            For line = 0 To pvarnumber - 2
                For var = 0 To gs_varnumber - 1
                    Main.g_resgriddata(line + 1, 3 * var + 1) = bparam(line + 1, var)
                    Main.g_resgriddata(line + 1, 3 * var + 2) = bsparam(line + 1, var)
                    Main.g_resgriddata(line + 1, 3 * var + 3) = pvalue(line + 1, var)
                Next var
            Next line
            ' 切片
            For var = 0 To gs_varnumber - 1
                Main.g_resgriddata(pvarnumber, 3 * var + 1) = bparam(0, var)
                Main.g_resgriddata(pvarnumber, 3 * var + 2) = bsparam(0, var)
                Main.g_resgriddata(pvarnumber, 3 * var + 3) = pvalue(0, var)
            Next var
            '
            Main.g_resgriddata(pvarnumber + 1, 0) = "重相関・寄与率"
            For var = 0 To gs_varnumber - 1
                Main.g_resgriddata(pvarnumber + 1, 3 * var + 1) = rval(var)
                ' The second column of the R row carries R squared.
                Main.g_resgriddata(pvarnumber + 1, 3 * var + 2) = rval(var) ^ 2
            Next var
            Main.g_resgridautodecimal = False
            Main.g_resgridcaption = "パネル重回帰分析（すべて）"
            ' Any earlier result window is disposed before a new one is created from the filled
            ' grid data.
            If Not IsNothing(Main.g_frmResultGrid) Then Main.g_frmResultGrid.Dispose()
            Main.g_frmResultGrid = New frmResultGrid
            ' Coefficient rows get four decimals, the R row three.
            Main.g_frmResultGrid.set_format(1, 1, pvarnumber, Main.g_resgridcol, "0.0000")
            Main.g_frmResultGrid.set_format(pvarnumber + 1, 1, pvarnumber + 1, Main.g_resgridcol, "0.000")
        Else
            'パネルデータの設定
            res = set_paneldata(ovar) : If res = 1 Then GoTo FuncError
            res = set_panelregvar(ovar) : If res = 1 Then GoTo FuncError
            ' 結果配列への設定
            Main.g_resgridrow = pvarnumber + 1
            Main.g_resgridcol = 5
            ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)
            For rec = 0 To period - 1
                For var = 0 To gs_varnumber - 1
                    i = rec * gs_varnumber + var
                    Main.g_resgriddata(i + 1, 0) = gs_varname(var) & "_" & Format$(rec + 1 + (npred - 1), "")
                Next var
            Next rec
            Main.g_resgriddata(pvarnumber - 1, 0) = pvarname(pvarnumber - 1)
            Main.g_resgriddata(pvarnumber, 0) = "切片"
            ' タイトル
            Main.g_resgriddata(0, 1) = "偏回帰係数"
            Main.g_resgriddata(0, 2) = "標準化係数"
            Main.g_resgriddata(0, 3) = "ｔ検定値"
            Main.g_resgriddata(0, 4) = "自由度"
            Main.g_resgriddata(0, 5) = "確率値"
            ' パラメータ
            For line = 0 To pvarnumber - 2
                Main.g_resgriddata(line + 1, 1) = bparam(line + 1, ovar)
                Main.g_resgriddata(line + 1, 2) = bsparam(line + 1, ovar)
                Main.g_resgriddata(line + 1, 3) = tvalue(line + 1, ovar)
                ' One fit gives one df, repeated on every row.
                Main.g_resgriddata(line + 1, 4) = df
                Main.g_resgriddata(line + 1, 5) = pvalue(line + 1, ovar)
            Next line
            '切片
            Main.g_resgriddata(pvarnumber, 1) = bparam(0, ovar)
            Main.g_resgriddata(pvarnumber, 2) = bsparam(0, ovar)
            Main.g_resgriddata(pvarnumber, 3) = tvalue(0, ovar)
            Main.g_resgriddata(pvarnumber, 4) = df
            Main.g_resgriddata(pvarnumber, 5) = pvalue(0, ovar)
            '
            Main.g_resgriddata(pvarnumber + 1, 0) = "重相関・寄与率"
            Main.g_resgriddata(pvarnumber + 1, 1) = rval(ovar)
            Main.g_resgriddata(pvarnumber + 1, 2) = (rval(ovar)) ^ 2
            Main.g_resgridautodecimal = False
            Main.g_resgridcaption = "パネル重回帰分析"
            If Not IsNothing(Main.g_frmResultGrid) Then Main.g_frmResultGrid.Dispose()
            Main.g_frmResultGrid = New frmResultGrid
            ' Coefficient and standardised columns get four decimals, t values three, p-values
            ' four, and the R row three.
            Main.g_frmResultGrid.set_format(1, 1, pvarnumber, 2, "0.0000")
            Main.g_frmResultGrid.set_format(1, 3, pvarnumber, 3, "0.000")
            Main.g_frmResultGrid.set_format(1, 5, pvarnumber, 5, "0.0000")
            Main.g_frmResultGrid.set_format(pvarnumber + 1, 1, pvarnumber + 1, 2, "0.000")
        End If

        Exit Sub
' Runtime errors and helper failures end here and show Main.g_message, which keeps the generic
' text unless a helper replaced it.
FuncError:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub

    'パネルデータの設定
    Private Function set_paneldata(ByVal ov As Integer) As Integer
        ' Builds panel, predict, pvarname and precname for target ov from gs_data. Target row rec
        ' is data row rec+period+npred-1, and column line*gs_varnumber+var+1 is data row
        ' rec+period-1-line, so every regressor lies npred+line rows before its target. Example:
        ' period 2, npred 1, row 0 takes its target from data row 2 and lags from rows 1 and 0.
        ' Returns 0, or 1 with Main.g_message set.
        Dim rec, var, line As Integer
        On Error GoTo FuncError
        precnumber = gs_recnumber(0) - period - (npred - 1)    '期間を表すので現実のデータ数＝gs_recnumber(0)
        ' Counts target plus lags only; the time-series column is added to the count at the end of
        ' this function.
        pvarnumber = gs_varnumber * period + 1
        If chkTSeries.Checked Then
            ' One extra column for the time-series regressor.
            ReDim panel(precnumber - 1, pvarnumber)
        Else
            ReDim panel(precnumber - 1, pvarnumber - 1)
        End If
        ' Panel row r matches data row r+pstart, and tspredict2 holds forecasts from data row
        ' tstart on, so ptstart skips the rows before it. Example: tstart 24 and pstart 2 give
        ' ptstart 22.
        If tstart >= pstart Then
            ptstart = tstart - pstart
        Else
            ptstart = 0
        End If
        'コピー
        For rec = 0 To precnumber - 1
            panel(rec, 0) = CDbl(gs_data(rec + period + (npred - 1), ov))
            For line = 0 To period - 1
                For var = 0 To gs_varnumber - 1
                    panel(rec, line * gs_varnumber + var + 1) = CDbl(gs_data(rec + period - 1 - line, var))
                Next var
            Next line
        Next rec
        '時系列設定（OVAR）
        If chkTSeries.Checked Then
            For rec = 0 To precnumber - 1
                ' rec+pstart is the data row of this row's target, so the column holds the
                ' time-series forecast made for that same row.
                panel(rec, period * gs_varnumber + 1) = tspredict2(rec + pstart, ov)
            Next rec
        End If
        '(PVARNUMBER)
        ReDim predict(pvarnumber)
        For line = 0 To period - 1
            For var = 0 To gs_varnumber - 1
                predict(line * gs_varnumber + var + 1) = CDbl(gs_data(gs_recnumber(0) - line - 1, var))
            Next var
        Next line
        '時系列設定（OVAR）
        If chkTSeries.Checked Then
            ' precnumber+pstart equals gs_recnumber(0), so this reads tspredict2 at
            ' gs_recnumber(0)+npred-1, its last row, the forecast npred steps past the data.
            predict(period * gs_varnumber + 1) = tspredict2(precnumber + pstart + (npred - 1), ov)
        End If
        '変数の名前
        ReDim pvarname(pvarnumber - 1)
        pvarname(0) = CStr(gs_varname(ov))
        For line = 0 To period - 1
            For var = 0 To gs_varnumber - 1
                rec = line * gs_varnumber + var
                pvarname(rec + 1) = gs_varname(var) & "_" & Format$(line + 1 + (npred - 1), "")
            Next var
        Next line
        '期の名前
        ReDim precname(precnumber - 1)
        For rec = 0 To precnumber - 1
            precname(rec) = CStr(gs_recname1(rec + period + (npred - 1)))
        Next rec
        '時系列設定
        If chkTSeries.Checked Then
            ' pvarnumber grows only after the names are made, so from here on it counts the extra
            ' column for set_panelregvar and the display handlers.
            ReDim Preserve pvarname(pvarnumber)
            pvarname(pvarnumber) = gs_varname(ov) & "_ts"
            pvarnumber = pvarnumber + 1
        End If
        Return 0

FuncError:
        set_paneldata = 1
        Main.g_message = "パネルデータの設定に問題があります。(set_paneldata)"
        Exit Function
    End Function

    ' パネル重回帰分析（標準ウィンド幅）
    Private Function set_panelregvar(ByVal ov As Integer) As Integer
        ' Fits least squares of panel column 0 on an intercept and panel columns 1..pvarnumber-1
        ' over rows ptstart..precnumber-1. It writes bparam, bsparam, yreg, rval, tvalue, pvalue
        ' and df for column ov. It needs set_paneldata to have run for the same ov, with result
        ' arrays already sized by the caller. Returns 0, or 1 when mat_inv fails or any runtime
        ' error occurs.
        Dim i, rec, var, line1, line2 As Integer
        Dim sum, mean As Double
        Dim sumy, sum2y, sumxy, meany, stdy, covaryx As Double
        Dim px(,) As Double
        Dim cmatrix(,) As Double
        Dim imatrix(,) As Double
        Dim xy() As Double
        Dim pmean() As Double
        Dim xmatrix(,) As Double
        Dim ixmatrix(,) As Double
        Dim syy, ssq, fval As Double

        On Error GoTo FuncError

        ' tmp_i is the number of usable rows; px row rec stands for panel row rec+ptstart.
        Dim tmp_i As Integer = precnumber - ptstart
        ReDim px(tmp_i - 1, pvarnumber - 1)
        ReDim cmatrix(tmp_i - 1, tmp_i - 1)

        '行列Ｘの設定
        For var = 0 To pvarnumber - 1
            For rec = 0 To tmp_i - 1
                If var = 0 Then
                    ' Column 0 of px is the constant in place of the target, so px lines up with
                    ' panel in every other column.
                    px(rec, var) = 1
                Else
                    px(rec, var) = panel(rec + ptstart, var)
                End If
            Next rec
        Next var

        '行列Ｘの内積
        ReDim imatrix(pvarnumber - 1, pvarnumber - 1)
        For line1 = 0 To pvarnumber - 1
            For line2 = 0 To pvarnumber - 1
                imatrix(line1, line2) = 0
                For rec = 0 To tmp_i - 1
                    imatrix(line1, line2) = imatrix(line1, line2) + px(rec, line1) * px(rec, line2)
                Next rec
            Next line2
        Next line1

        '逆行列
        ReDim ixmatrix(pvarnumber - 1, pvarnumber - 1)
        ' A return of 0 from mat_inv is treated as failure and aborts the fit.
        i = mat_inv(imatrix, pvarnumber, ixmatrix)
        If i = 0 Then GoTo FuncError

        '列ベクトル
        ReDim xy(pvarnumber - 1)
        For line1 = 0 To pvarnumber - 1
            xy(line1) = 0
            For rec = 0 To tmp_i - 1
                xy(line1) = xy(line1) + px(rec, line1) * panel(rec + ptstart, 0)
            Next rec
        Next line1

        'パラメータ
        For line1 = 0 To pvarnumber - 1
            bparam(line1, ov) = 0
            For line2 = 0 To pvarnumber - 1
                bparam(line1, ov) = bparam(line1, ov) + ixmatrix(line1, line2) * xy(line2)
            Next line2
        Next line1

        'パラメータ（標準化係数）
        ReDim pmean(pvarnumber - 1)
        ' cmatrix is reused as the sample covariance of the panel columns, with column 0 now the
        ' target rather than the constant.
        ReDim cmatrix(pvarnumber - 1, pvarnumber - 1)
        'パラメータの平均
        For line1 = 0 To pvarnumber - 1
            sum = 0
            For rec = 0 To tmp_i - 1
                sum = sum + panel(rec + ptstart, line1)
            Next rec
            pmean(line1) = sum / tmp_i
        Next line1
        '共分散行列
        For line1 = 0 To pvarnumber - 1
            For line2 = 0 To pvarnumber - 1
                sum = 0
                For rec = 0 To tmp_i - 1
                    sum = sum + panel(rec + ptstart, line1) * panel(rec + ptstart, line2)
                Next rec
                ' Shortcut form sum(xy)/(n-1) - mean_x*mean_y*n/(n-1), equal to the centred
                ' covariance with an n-1 divisor.
                cmatrix(line1, line2) = sum / (tmp_i - 1) - pmean(line1) * pmean(line2) * tmp_i / (tmp_i - 1)
            Next line2
        Next line1
        bsparam(0, ov) = 0
        For var = 1 To pvarnumber - 1
            ' Standardised coefficient b*sd_x/sd_y, with the target's variance in cmatrix(0, 0).
            bsparam(var, ov) = bparam(var, ov) * ((cmatrix(var, var) / cmatrix(0, 0)) ^ 0.5)
        Next var

        '予測値の計算
        For rec = 0 To tmp_i - 1
            yreg(rec + ptstart, ov) = bparam(0, ov)
            For line1 = 1 To pvarnumber - 1
                yreg(rec + ptstart, ov) = yreg(rec + ptstart, ov) + bparam(line1, ov) * panel(rec + ptstart, line1)
            Next line1
        Next rec
        'precname 期数(rec)を加えた　→　予測値の取得を可能にした
        yreg(precnumber, ov) = bparam(0, ov)
        For line1 = 1 To pvarnumber - 1
            yreg(precnumber, ov) = yreg(precnumber, ov) + bparam(line1, ov) * predict(line1)
        Next line1

        '相関係数と寄与率
        syy = cmatrix(0, 0) * (tmp_i - 1)
        ssq = 0
        For rec = 0 To tmp_i - 1
            ssq = ssq + (panel(rec + ptstart, 0) - yreg(rec + ptstart, ov)) ^ 2
        Next rec
        fval = syy - ssq

        '重相関係数、標準偏差
        sumy = 0 : sum2y = 0 : sumxy = 0
        For rec = 0 To tmp_i - 1
            sumy = sumy + yreg(rec + ptstart, ov)
            sum2y = sum2y + yreg(rec + ptstart, ov) ^ 2
            sumxy = sumxy + panel(rec + ptstart, 0) * yreg(rec + ptstart, ov)
        Next rec
        meany = sumy / tmp_i
        stdy = (sum2y / (tmp_i - 1) - meany ^ 2 * tmp_i / (tmp_i - 1)) ^ 0.5
        covaryx = sumxy / (tmp_i - 1) - meany * pmean(0) * tmp_i / (tmp_i - 1)
        ' Correlation of observed and fitted values, which is the multiple correlation R; the
        ' display handlers show R squared beside it.
        rval(ov) = covaryx / stdy / ((cmatrix(0, 0)) ^ 0.5)

        '統計量
        ReDim xmatrix(pvarnumber - 2, pvarnumber - 2)
        ReDim ixmatrix(pvarnumber - 2, pvarnumber - 2)
        '行列Ｘの内積
        For line1 = 0 To pvarnumber - 2
            For line2 = 0 To pvarnumber - 2
                xmatrix(line1, line2) = 0
                For rec = 0 To tmp_i - 1
                    xmatrix(line1, line2) = xmatrix(line1, line2) + panel(rec + ptstart, line1 + 1) * panel(rec + ptstart, line2 + 1)
                Next rec
                xmatrix(line1, line2) = xmatrix(line1, line2) / (tmp_i - 1) - pmean(line1 + 1) * pmean(line2 + 1) * tmp_i / (tmp_i - 1)
            Next line2
        Next line1
        '逆行列
        i = mat_inv(xmatrix, pvarnumber - 1, ixmatrix)
        If i = 0 Then GoTo FuncError

        ' mean collects the intercept's variance factor 1/n + m' S^-1 m/(n-1), with m the
        ' regressor means and S their covariance; it is not a mean.
        mean = 1 / tmp_i
        For line1 = 1 To pvarnumber - 1
            For line2 = 1 To pvarnumber - 1
                mean = mean + pmean(line1) * pmean(line2) * ixmatrix(line1 - 1, line2 - 1) / (tmp_i - 1)
            Next line2
        Next line1
        ' Residual degrees of freedom n - pvarnumber, with pvarnumber coefficients counting the
        ' intercept; 30 rows and 7 coefficients give 23.
        df = tmp_i - (pvarnumber - 1) - 1
        For var = 0 To pvarnumber - 1
            If var = 0 Then
                tvalue(var, ov) = bparam(0, ov) / (((mean * ssq / (tmp_i - pvarnumber)) ^ 0.5))
            Else
                ' Slope t = b_j / sqrt(S^-1_jj * s^2 / (n-1)), written with sqrt(n-1) in the
                ' numerator, where s^2 = ssq/(n-pvarnumber).
                tvalue(var, ov) = bparam(var, ov) * ((tmp_i - 1) ^ 0.5) / (((ixmatrix(var - 1, var - 1) * ssq / (tmp_i - pvarnumber)) ^ 0.5))
            End If
            ' gs_signif 0 or 2 doubles the pt_dist value for |t|; any other setting uses it once.
            If gs_signif = 0 Or gs_signif = 2 Then
                pvalue(var, ov) = 2 * pt_dist(df, Math.Abs(tvalue(var, ov)))
            Else
                pvalue(var, ov) = pt_dist(df, Math.Abs(tvalue(var, ov)))
            End If
        Next var
        Return 0

FuncError:
        set_panelregvar = 1
        Main.g_message = "パネル重回帰分析の計算に問題があります。(set_panelregvar)"
        Exit Function
    End Function

    ' パネル重回帰分析（交差）
    Private Function set_crossregvar(ByVal ov As Integer) As Integer
        ' Rolling-origin validation: for each of the last ncross panel rows it refits least
        ' squares on earlier rows only and stores that row's out-of-sample prediction in yreg. It
        ' then sets rval to the correlation of observed and predicted values over those rows.
        ' Example with precnumber 20, ptstart 0, npred 1 and ncross 3: rows 0..16 predict row 17
        ' and rows 0..18 predict row 19. bparam keeps the last fit; bsparam, tvalue and pvalue are
        ' not set.
        Dim i, ret, tmp_i, rec, var, line1, line2 As Integer
        Dim sumy, sum2y, sumxy, meany, covaryx As Double
        Dim px(,) As Double
        Dim imatrix(,) As Double
        Dim xy() As Double
        Dim ixmatrix(,) As Double
        On Error GoTo FuncError

        tmp_i = precnumber - ptstart

        ' Refuses ncross above precnumber-ptstart-pvarnumber and returns 1 with a message stating
        ' that maximum.
        If ncross > precnumber - ptstart - pvarnumber Then
            Main.g_message = "交差検証に使う期間が多すぎます。期間<=" & Format$(precnumber - ptstart - pvarnumber, "") & " (set_crossregvar)"
            Return 1
        End If

        For i = ncross - 1 To 0 Step -1
            ' The training window ends npred rows before the predicted row, so the last target
            ' used in fitting is the same data row as the newest lag of the predicted row; with
            ' npred 1 it ends just before that row.
            ReDim px(tmp_i - i - 2 - (npred - 1), pvarnumber - 1)
            '行列Ｘの設定
            For var = 0 To pvarnumber - 1
                For rec = 0 To tmp_i - i - 2 - (npred - 1)
                    If var = 0 Then
                        px(rec, var) = 1
                    Else
                        px(rec, var) = panel(rec + ptstart, var)
                    End If
                Next rec
            Next var
            '行列Ｘの内積
            ReDim imatrix(pvarnumber - 1, pvarnumber - 1)
            For line1 = 0 To pvarnumber - 1
                For line2 = 0 To pvarnumber - 1
                    imatrix(line1, line2) = 0
                    For rec = 0 To tmp_i - i - 2 - (npred - 1)
                        imatrix(line1, line2) = imatrix(line1, line2) + px(rec, line1) * px(rec, line2)
                    Next rec
                Next line2
            Next line1
            '逆行列
            ReDim ixmatrix(pvarnumber - 1, pvarnumber - 1)
            ret = mat_inv(imatrix, pvarnumber, ixmatrix)
            If ret = 0 Then GoTo FuncError
            '列ベクトル
            ReDim xy(pvarnumber - 1)
            For line1 = 0 To pvarnumber - 1
                xy(line1) = 0
                For rec = 0 To tmp_i - i - 2 - (npred - 1)
                    xy(line1) = xy(line1) + px(rec, line1) * panel(rec + ptstart, 0)
                Next rec
            Next line1
            'パラメータ
            For line1 = 0 To pvarnumber - 1
                bparam(line1, ov) = 0
                For line2 = 0 To pvarnumber - 1
                    bparam(line1, ov) = bparam(line1, ov) + ixmatrix(line1, line2) * xy(line2)
                Next line2
            Next line1
            '予測値の計算
            yreg(precnumber - i - 1, ov) = bparam(0, ov)
            For line1 = 1 To pvarnumber - 1
                yreg(precnumber - i - 1, ov) = yreg(precnumber - i - 1, ov) + bparam(line1, ov) * panel(precnumber - i - 1, line1)
            Next line1
        Next i

        '相関係数と寄与率
        sumy = 0 : sum2y = 0 : sumxy = 0 : meany = 0 : covaryx = 0
        For rec = precnumber - ncross To precnumber - 1
            sumy = sumy + yreg(rec, ov)
            sum2y = sum2y + yreg(rec, ov) ^ 2
            sumxy = sumxy + panel(rec, 0)
            meany = meany + panel(rec, 0) ^ 2
            covaryx = covaryx + panel(rec, 0) * yreg(rec, ov)
        Next rec
        sumy = sumy / ncross
        sum2y = sum2y / (ncross - 1) - sumy ^ 2 * ncross / (ncross - 1)
        sumxy = sumxy / ncross
        meany = meany / (ncross - 1) - sumxy ^ 2 * ncross / (ncross - 1)
        covaryx = covaryx / (ncross - 1) - sumy * sumxy * ncross / (ncross - 1)
        rval(ov) = covaryx / (sum2y ^ 0.5) / (meany ^ 0.5)

        Return 0

FuncError:
        set_crossregvar = 1
        Main.g_message = "交差検証用パネル重回帰分析の計算に問題があります。(set_crossregvar)"
        Exit Function
    End Function

    ' 目的変数の選択
    Private Sub cmbObjective_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbObjective.SelectedIndexChanged
        ' The handlers test the text for すべて rather than this index. tseriesOK is cleared because
        ' calc_tseries fills only the chosen target's column unless すべて is selected.
        ovar = cmbObjective.SelectedIndex
        tseriesOK = 0
    End Sub

    Private Sub cmdZan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZan.Click
        ' Shows observed values, fitted values and residuals per panel row, with the npred-step
        ' forecast in one more row, for one target or for every variable under すべて.
        On Error GoTo FuncError
        Dim rec, var, res As Integer
        Dim ret As Integer

        Main.g_message = "処理できません。"
        ret = stat_makedata(4)
        If ret = 1 Then
            Exit Sub
        End If

        If chkTSeries.Checked Then
            If tseriesOK = 0 Or pcurrentpage <> Main.g_currentpage Then
                MsgBox("時系列設定ボタンをクリックしてから始めて下さい。設定には多少時間がかかります。", MsgBoxStyle.Exclamation)
                lblTSeries.Text = "未設定です。"
                Exit Sub
            End If
        End If

        If chkTSeries.Checked = False Then
            tstart = 0
        End If

        'データ設定
        period = CInt(Val(txtPeriod.Text))
        npred = CInt(Val(txtPredict.Text))
        pvarnumber = gs_varnumber * period + 2       '定数項、目的変数 + Var(ｔ－ｊ)=gs_varnumber*period
        precnumber = gs_recnumber(0) - period - (npred - 1)    '期間を表すので現実のデータ数＝gs_recnumber(0)
        ReDim bparam(pvarnumber - 1, gs_varnumber - 1)                '偏回帰係数
        ReDim bsparam(pvarnumber - 1, gs_varnumber - 1)               '標準偏回帰係数
        ReDim tvalue(pvarnumber - 1, gs_varnumber - 1)
        ReDim pvalue(pvarnumber - 1, gs_varnumber - 1)
        ReDim yreg(precnumber, gs_varnumber - 1)
        ReDim rval(gs_varnumber - 1)
        If cmbObjective.Text = "すべて" Then
            For var = 0 To gs_varnumber - 1
                res = set_paneldata(var) : If res = 1 Then GoTo FuncError
                res = set_panelregvar(var) : If res = 1 Then GoTo FuncError
            Next var
            ' Rows 1..precnumber hold the fitted rows; row precnumber+1 holds the forecast, and
            ' only its 予測値 columns are filled.
            Main.g_resgridrow = precnumber + 1
            Main.g_resgridcol = 3 * gs_varnumber
            ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)
            For var = 0 To gs_varnumber - 1
                Main.g_resgriddata(0, 3 * var + 1) = gs_varname(var)
                Main.g_resgriddata(0, 3 * var + 2) = "予測値"
                Main.g_resgriddata(0, 3 * var + 3) = "残差"
            Next var
            For rec = 0 To precnumber - 1
                Main.g_resgriddata(rec + 1, 0) = gs_recname1(rec + period + (npred - 1))
                For var = 0 To gs_varnumber - 1
                    ' Observed values are read from gs_data at the target's data row, which is the
                    ' same value set_paneldata put in panel column 0 for that variable.
                    Main.g_resgriddata(rec + 1, 3 * var + 1) = gs_data(rec + period + (npred - 1), var)
                    Main.g_resgriddata(rec + 1, 3 * var + 2) = yreg(rec, var)
                    Main.g_resgriddata(rec + 1, 3 * var + 3) = gs_data(rec + period + (npred - 1), var) - yreg(rec, var)
                Next var
            Next rec
            ' 予測値
            For var = 0 To gs_varnumber - 1
                Main.g_resgriddata(precnumber + 1, 3 * var + 2) = yreg(precnumber, var)
            Next var
            Main.g_resgridautodecimal = False
            Main.g_resgridcaption = "予測値と残差（すべて）"
            If Not IsNothing(Main.g_frmResultGrid) Then Main.g_frmResultGrid.Dispose()
            Main.g_frmResultGrid = New frmResultGrid
            ' 予測値
            For var = 0 To gs_varnumber - 1
                ' Predicted and residual columns of each target get three decimals, excluding the
                ' forecast row, which is formatted across the full width below.
                Main.g_frmResultGrid.set_format(1, 2 + var * 3, Main.g_resgridrow - 1, 3 + var * 3, "0.000")
            Next var
            ' 予測
            Main.g_frmResultGrid.set_format(Main.g_resgridrow, 1, Main.g_resgridrow, Main.g_resgridcol, "0.000")
        Else
            'パネルデータの設定
            res = set_paneldata(ovar) : If res = 1 Then GoTo FuncError
            res = set_panelregvar(ovar) : If res = 1 Then GoTo FuncError
            Main.g_resgridrow = precnumber + 1
            Main.g_resgridcol = 3
            ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)
            Main.g_resgriddata(0, 1) = gs_varname(ovar)
            Main.g_resgriddata(0, 2) = "予測値"
            Main.g_resgriddata(0, 3) = "残差"
            For rec = 0 To precnumber - 1
                Main.g_resgriddata(rec + 1, 0) = gs_recname1(rec + period + (npred - 1))
                ' The single-target grid stores values already turned into strings with Format$.
                Main.g_resgriddata(rec + 1, 1) = Format$(panel(rec, 0), "")
                Main.g_resgriddata(rec + 1, 2) = Format$(yreg(rec, ovar), "")
                Main.g_resgriddata(rec + 1, 3) = Format$(panel(rec, 0) - yreg(rec, ovar), "")
            Next rec
            ' 予測
            Main.g_resgriddata(precnumber + 1, 0) = Format$(npred, "") & "期先"
            Main.g_resgriddata(precnumber + 1, 2) = Format$(yreg(precnumber, ovar), "")
            Main.g_resgridautodecimal = False
            Main.g_resgridcaption = "予測値と残差"
            If Not IsNothing(Main.g_frmResultGrid) Then Main.g_frmResultGrid.Dispose()
            Main.g_frmResultGrid = New frmResultGrid
            Main.g_frmResultGrid.set_format(1, 2, Main.g_resgridrow, 3, "0.000")
        End If

        Exit Sub
FuncError:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdPanelRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPanelRep.Click
        ' Lists the panel matrix for the chosen target, with column names from pvarname and row
        ' names from precname; only set_paneldata runs, no regression.
        Dim rec, var As Integer
        On Error GoTo FuncError

        Dim ret As Integer

        Main.g_message = "処理できません。"
        ret = stat_makedata(4)
        If ret = 1 Then
            Exit Sub
        End If

        ' Under すべて the message is set and control falls past the Else into FuncError, which shows
        ' it; the normal path leaves by Exit Sub before the label.
        If cmbObjective.Text = "すべて" Then
            Main.g_message = "目的変数をすべてにした場合は表示できません。"
        Else
            '時系列設定
            If chkTSeries.Checked Then
                If tseriesOK = 0 Or pcurrentpage <> Main.g_currentpage Then
                    MsgBox("時系列設定ボタンをクリックしてから始めて下さい。設定には多少時間がかかります。", MsgBoxStyle.Exclamation)
                    lblTSeries.Text = "未設定です。"
                    Exit Sub
                End If
            End If

            If chkTSeries.Checked = False Then
                tstart = 0
            End If

            'データ設定
            period = CInt(Val(txtPeriod.Text))
            npred = CInt(Val(txtPredict.Text))
            pvarnumber = gs_varnumber * period + 2       '定数項、目的変数 + Var(ｔ－ｊ)=gs_varnumber*period
            precnumber = gs_recnumber(0) - period - (npred - 1)    '期間を表すので現実のデータ数＝gs_recnumber(0)

            'パネルデータの設定
            ret = set_paneldata(ovar) : If ret = 1 Then GoTo FuncError
            'パネルデータの設定とpvarnumber,precnumberの更新
            Main.g_resgridrow = precnumber
            ' pvarnumber here is the count set by set_paneldata, so the grid has one column per
            ' panel column, the time-series one included.
            Main.g_resgridcol = pvarnumber
            ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)
            For var = 0 To pvarnumber - 1
                Main.g_resgriddata(0, var + 1) = pvarname(var)
            Next var
            For rec = 0 To precnumber - 1
                Main.g_resgriddata(rec + 1, 0) = precname(rec)
                For var = 0 To pvarnumber - 1
                    ' Cells holding the missing-value marker are shown blank.
                    If panel(rec, var) = -9.99999999 * (10 ^ 99) Then
                        Main.g_resgriddata(rec + 1, var + 1) = ""
                    Else
                        Main.g_resgriddata(rec + 1, var + 1) = panel(rec, var)
                    End If
                Next var
            Next rec
            Main.g_resgridautodecimal = False
            Main.g_resgridcaption = "パネルデータ"
            If Not IsNothing(Main.g_frmResultGrid) Then Main.g_frmResultGrid.Dispose()
            Main.g_frmResultGrid = New frmResultGrid
            If chkTSeries.Checked Then
                ' The time-series column, last in the grid, gets two decimals.
                Main.g_frmResultGrid.set_format(1, Main.g_resgridcol, Main.g_resgridrow, Main.g_resgridcol, "0.00")
            End If
            Exit Sub
        End If

FuncError:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the correlation matrix of all panel columns, target column 0 included, over rows
    ''' ptstart..precnumber-1, the rows the regression uses.
    ''' </summary>
    Private Sub cmdPanelCorrel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPanelCorrel.Click
        Dim rec, var, line As Integer
        Dim sum1, sum2, sum As Double
        Dim mean(), svar() As Double
        Dim ret As Integer
        On Error GoTo FuncError

        Main.g_message = "処理できません。"
        ret = stat_makedata(4)
        If ret = 1 Then
            Exit Sub
        End If

        If cmbObjective.Text = "すべて" Then
            Main.g_message = "目的変数をすべてにした場合は表示できません。"
        Else
            '時系列設定
            If chkTSeries.Checked Then
                If tseriesOK = 0 Or pcurrentpage <> Main.g_currentpage Then
                    MsgBox("時系列設定ボタンをクリックしてから始めて下さい。設定には多少時間がかかります。", MsgBoxStyle.Exclamation)
                    lblTSeries.Text = "未設定です。"
                    Exit Sub
                End If
            End If
            If chkTSeries.Checked = False Then
                tstart = 0
            End If

            'データ設定
            period = CInt(Val(txtPeriod.Text))
            npred = CInt(Val(txtPredict.Text))
            pvarnumber = gs_varnumber * period + 2       '定数項、目的変数 + Var(ｔ－ｊ)=gs_varnumber*period
            precnumber = gs_recnumber(0) - period - (npred - 1)    '期間を表すので現実のデータ数＝gs_recnumber(0)

            'パネルデータの設定
            ret = set_paneldata(ovar) : If ret = 1 Then GoTo FuncError
            ReDim pcorrel(pvarnumber - 1, pvarnumber - 1)
            ReDim mean(pvarnumber - 1)
            ReDim svar(pvarnumber - 1)
            For var = 0 To pvarnumber - 1
                sum1 = 0
                sum2 = 0
                For rec = ptstart To precnumber - 1
                    sum1 = sum1 + panel(rec, var)
                    sum2 = sum2 + panel(rec, var) ^ 2
                Next rec
                mean(var) = sum1 / (precnumber - ptstart)
                ' svar holds the sample variance. The root is taken when the correlation is
                ' formed below.
                svar(var) = sum2 / (precnumber - ptstart - 1) - mean(var) ^ 2 * (precnumber - ptstart) / (precnumber - ptstart - 1)
            Next var
            For line = 0 To pvarnumber - 1
                For var = 0 To pvarnumber - 1
                    sum = 0
                    For rec = ptstart To precnumber - 1
                        sum = sum + panel(rec, line) * panel(rec, var)
                    Next rec
                    ' Covariance by the shortcut form, then divided by both standard deviations; a
                    ' constant column has zero variance and yields no finite correlation.
                    sum = sum / (precnumber - ptstart - 1) - mean(line) * mean(var) * (precnumber - ptstart) / (precnumber - ptstart - 1)
                    pcorrel(line, var) = sum / (svar(line) ^ 0.5) / (svar(var) ^ 0.5)
                Next var
            Next line
            Main.g_resgridrow = pvarnumber
            Main.g_resgridcol = pvarnumber
            ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)
            For var = 0 To pvarnumber - 1
                Main.g_resgriddata(0, var + 1) = pvarname(var)
                Main.g_resgriddata(var + 1, 0) = pvarname(var)
            Next var
            For line = 0 To pvarnumber - 1
                For var = 0 To pvarnumber - 1
                    Main.g_resgriddata(line + 1, var + 1) = pcorrel(line, var)
                Next var
            Next line
            Main.g_resgridautodecimal = False
            Main.g_resgridcaption = "パネルデータ相関係数"
            If Not IsNothing(Main.g_frmResultGrid) Then Main.g_frmResultGrid.Dispose()
            Main.g_frmResultGrid = New frmResultGrid
            Main.g_frmResultGrid.set_format(1, 1, Main.g_resgridrow, Main.g_resgridcol, "0.000")
            Exit Sub
        End If

FuncError:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub

    ' 変数の設定
    Private Sub cmdVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVar.Click
        ' Fills cmbObjective with gs_pvarnumber names read from row 0 of the current grid page at
        ' the columns listed in gs_pvardata, then adds すべて and shows the first name. Nothing
        ' happens when gs_varnumber is 0.
        Dim ov As Integer
        If gs_varnumber = 0 Then Exit Sub
        cmbObjective.Items.Clear()
        For ov = 0 To gs_pvarnumber - 1
            cmbObjective.Items.Add(Main.g_grid(Main.g_currentpage, 0, gs_pvardata(ov)))
        Next ov
        cmbObjective.Items.Add("すべて")
        cmbObjective.Text = CStr(Main.g_grid(Main.g_currentpage, 0, gs_pvardata(0)))
    End Sub

    '実測と予測のグラフ
    Private Sub cmdPGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPGraph.Click
        ' Graphs observed and fitted target values per panel row, with the forecast as a last
        ' point in the prediction series only.
        On Error GoTo FuncError
        Dim rec, res, rstart, driff As Integer
        Dim ret As Integer

        Main.g_message = "処理できません。"
        ret = stat_makedata(4)
        If ret = 1 Then
            Exit Sub
        End If

        If cmbObjective.Text = "すべて" Then
            Main.g_message = "目的変数をすべてにした場合は表示できません。"
        Else
            '時系列設定
            If chkTSeries.Checked Then
                If tseriesOK = 0 Or pcurrentpage <> Main.g_currentpage Then
                    MsgBox("時系列設定ボタンをクリックしてから始めて下さい。設定には多少時間がかかります。", MsgBoxStyle.Exclamation)
                    lblTSeries.Text = "未設定です。"
                    Exit Sub
                End If
            End If
            If chkTSeries.Checked = False Then
                tstart = 0
            End If

            'データ設定
            period = CInt(Val(txtPeriod.Text))
            npred = CInt(Val(txtPredict.Text))
            pvarnumber = gs_varnumber * period + 2        'パネル変数の数
            precnumber = gs_recnumber(0) - period - (npred - 1)    'パネル期間の数
            ReDim bparam(pvarnumber - 1, gs_varnumber - 1)                '偏回帰係数
            ReDim bsparam(pvarnumber - 1, gs_varnumber - 1)               '標準偏回帰係数
            ReDim tvalue(pvarnumber - 1, gs_varnumber - 1)
            ReDim pvalue(pvarnumber - 1, gs_varnumber - 1)
            ReDim yreg(precnumber, gs_varnumber - 1)
            ReDim rval(gs_varnumber - 1)
            'パネルデータの設定
            res = set_paneldata(ovar) : If res = 1 Then GoTo FuncError
            'パネル重回帰分析の実行（標準ウィンド幅）
            res = set_panelregvar(ovar) : If res = 1 Then GoTo FuncError

            Main.g_resgraphrow = precnumber + 1
            Main.g_resgraphcol = 2
            ReDim Main.g_resgraphdata(Main.g_resgraphrow, Main.g_resgraphcol)
            Main.g_resgraphdata(0, 1) = gs_varname(ovar)
            Main.g_resgraphdata(0, 2) = "予測値"
            ' Labels are thinned: with rstart 2 and driff 3, panel rows 2, 5, 8 and so on are
            ' labelled.
            rstart = CInt(Val(txtMFirst.Text))
            driff = CInt(Val(txtMDev.Text))
            For rec = 0 To precnumber - 1
                ' Only every driff-th label from rstart is shown. A spacing of 0 (a blank field) shows
                ' no labels.
                If driff <> 0 AndAlso rec - rstart >= 0 AndAlso (rec - rstart) Mod driff = 0 Then
                    Main.g_resgraphdata(rec + 1, 0) = gs_recname1(rec + period + (npred - 1))
                End If
                Main.g_resgraphdata(rec + 1, 1) = Format$(panel(rec, 0), "")
                Main.g_resgraphdata(rec + 1, 2) = Format$(yreg(rec, ovar), "")
            Next rec
            ' 予測
            Main.g_resgraphdata(precnumber + 1, 2) = Format$(yreg(precnumber, ovar), "")

            Main.g_resgraphcaption = "実測・予測グラフ"
            Main.g_graphtype = 7
            If Not IsNothing(Main.g_frmResultGraph) Then Main.g_frmResultGraph.Dispose()
            Main.g_frmResultGraph = New frmResultGraph
            Exit Sub
        End If

FuncError:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Runs rolling validation for one target or, under すべて, for every variable, and lists
    ''' observed, predicted and residual values for the last ncross panel rows with R and R squared
    ''' in a closing row.
    ''' </summary>
    Private Sub cmdCross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCross.Click
        On Error GoTo FuncError
        Dim rec, var, res As Integer
        Dim ret As Integer

        Main.g_message = "処理できません。"
        ret = stat_makedata(4)
        If ret = 1 Then
            Exit Sub
        End If

        If chkTSeries.Checked Then
            If tseriesOK = 0 Or pcurrentpage <> Main.g_currentpage Then
                MsgBox("時系列設定ボタンをクリックしてから始めて下さい。設定には多少時間がかかります。", MsgBoxStyle.Exclamation)
                lblTSeries.Text = "未設定です。"
                Exit Sub
            End If
        End If

        If chkTSeries.Checked = False Then
            tstart = 0
        End If

        'パネルデータ設定
        period = CInt(Val(txtPeriod.Text))
        npred = CInt(Val(txtPredict.Text))
        pvarnumber = gs_varnumber * period + 2       '定数項、目的変数 + Var(ｔ－ｊ)=gs_varnumber*period
        precnumber = gs_recnumber(0) - period - (npred - 1)    '期間を表すので現実のデータ数＝gs_recnumber(0)
        ReDim bparam(pvarnumber - 1, gs_varnumber - 1)               '偏回帰係数
        ReDim bsparam(pvarnumber - 1, gs_varnumber - 1)               '標準偏回帰係数
        ReDim tvalue(pvarnumber - 1, gs_varnumber - 1)
        ReDim pvalue(pvarnumber - 1, gs_varnumber - 1)
        ReDim yreg(precnumber, gs_varnumber - 1)
        ReDim rval(gs_varnumber - 1)

        ncross = CInt(Val(txtCross.Text))
        ' An early check using the +2 column count with four rows kept in reserve; precnumber 40
        ' and pvarnumber 8 allow at most 28.
        If ncross > precnumber - pvarnumber - 4 Then
            MsgBox("データ数と変数数に比べて期間数が大きすぎます。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If cmbObjective.Text = "すべて" Then
            For var = 0 To gs_varnumber - 1
                res = set_paneldata(var) : If res = 1 Then GoTo FuncError
                res = set_crossregvar(var) : If res = 1 Then GoTo FuncError
            Next var
            Main.g_resgridrow = ncross + 1
            Main.g_resgridcol = 3 * gs_varnumber
            ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)
            For var = 0 To gs_varnumber - 1
                Main.g_resgriddata(0, 3 * var + 1) = gs_varname(var)
                Main.g_resgriddata(0, 3 * var + 2) = "予測値"
                Main.g_resgriddata(0, 3 * var + 3) = "残差"
            Next var
            For rec = precnumber - ncross To precnumber - 1
                ' rec+1-precnumber+ncross maps the first held-out row precnumber-ncross to grid
                ' row 1.
                Main.g_resgriddata(rec + 1 - precnumber + ncross, 0) = gs_recname1(rec + period + (npred - 1))
                For var = 0 To gs_varnumber - 1
                    Main.g_resgriddata(rec + 1 - precnumber + ncross, 3 * var + 1) = gs_data(rec + period + (npred - 1), var)
                    Main.g_resgriddata(rec + 1 - precnumber + ncross, 3 * var + 2) = yreg(rec, var)
                    Main.g_resgriddata(rec + 1 - precnumber + ncross, 3 * var + 3) = gs_data(rec + period + (npred - 1), var) - yreg(rec, var)
                Next var
            Next rec
            Main.g_resgriddata(ncross + 1, 0) = "R・R^2"
            For var = 0 To gs_varnumber - 1
                Main.g_resgriddata(ncross + 1, 3 * var + 1) = rval(var)
                Main.g_resgriddata(ncross + 1, 3 * var + 2) = rval(var) ^ 2
            Next var
            Main.g_resgridautodecimal = False
            Main.g_resgridcaption = "交差検証（すべて）"
            If Not IsNothing(Main.g_frmResultGrid) Then Main.g_frmResultGrid.Dispose()
            Main.g_frmResultGrid = New frmResultGrid
            For var = 0 To gs_varnumber - 1
                Main.g_frmResultGrid.set_format(1, 2 + var * 3, Main.g_resgridrow - 1, 3 + var * 3, "0.000")
            Next var
            Main.g_frmResultGrid.set_format(Main.g_resgridrow, 1, Main.g_resgridrow, Main.g_resgridcol, "0.000")
        Else
            'パネルデータの設定
            res = set_paneldata(ovar) : If res = 1 Then GoTo FuncError
            res = set_crossregvar(ovar) : If res = 1 Then GoTo FuncError
            Main.g_resgridrow = ncross + 1
            Main.g_resgridcol = 3
            ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)
            Main.g_resgriddata(0, 1) = gs_varname(ovar)
            Main.g_resgriddata(0, 2) = "予測値"
            Main.g_resgriddata(0, 3) = "残差"
            For rec = precnumber - ncross To precnumber - 1
                Main.g_resgriddata(rec + 1 - precnumber + ncross, 0) = gs_recname1(rec + period + (npred - 1))
                Main.g_resgriddata(rec + 1 - precnumber + ncross, 1) = Format$(panel(rec, 0), "")
                Main.g_resgriddata(rec + 1 - precnumber + ncross, 2) = Format$(yreg(rec, ovar), "")
                Main.g_resgriddata(rec + 1 - precnumber + ncross, 3) = Format$(panel(rec, 0) - yreg(rec, ovar), "")
            Next rec
            Main.g_resgriddata(ncross + 1, 0) = "R・R^2"
            Main.g_resgriddata(ncross + 1, 1) = rval(ovar)
            Main.g_resgriddata(ncross + 1, 2) = rval(ovar) ^ 2
            Main.g_resgridautodecimal = False
            Main.g_resgridcaption = "交差検証"
            If Not IsNothing(Main.g_frmResultGrid) Then Main.g_frmResultGrid.Dispose()
            Main.g_frmResultGrid = New frmResultGrid
            Main.g_frmResultGrid.set_format(1, 2, Main.g_resgridrow - 1, 3, "0.000")
            Main.g_frmResultGrid.set_format(Main.g_resgridrow, 1, Main.g_resgridrow, 3, "0.000")
        End If

        Exit Sub
FuncError:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Graphs observed and out-of-sample predicted values for the last ncross panel rows of the
    ''' chosen target.
    ''' </summary>
    Private Sub cmdCGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCGraph.Click
        On Error GoTo FuncError
        Dim rec, res, rstart, driff As Integer
        Dim ret As Integer

        Main.g_message = "処理できません。"
        ret = stat_makedata(4)
        If ret = 1 Then
            Exit Sub
        End If

        If cmbObjective.Text = "すべて" Then
            Main.g_message = "目的変数をすべてにした場合は表示できません。"
        Else
            '時系列設定
            If chkTSeries.Checked = False Then
                tstart = 0
            End If
            If chkTSeries.Checked Then
                If tseriesOK = 0 Or pcurrentpage <> Main.g_currentpage Then
                    MsgBox("時系列設定ボタンをクリックしてから始めて下さい。設定には多少時間がかかります。", MsgBoxStyle.Exclamation)
                    lblTSeries.Text = "未設定です。"
                    Exit Sub
                End If
            End If

            'データ設定
            period = CInt(Val(txtPeriod.Text))
            npred = CInt(Val(txtPredict.Text))
            pvarnumber = gs_varnumber * period + 2        'パネル変数の数
            precnumber = gs_recnumber(0) - period - (npred - 1)    'パネル期間の数
            ReDim bparam(pvarnumber - 1, gs_varnumber - 1)                '偏回帰係数
            ReDim bsparam(pvarnumber - 1, gs_varnumber - 1)               '標準偏回帰係数
            ReDim tvalue(pvarnumber - 1, gs_varnumber - 1)
            ReDim pvalue(pvarnumber - 1, gs_varnumber - 1)
            ReDim yreg(precnumber, gs_varnumber - 1)
            ReDim rval(gs_varnumber - 1)
            ncross = CInt(Val(txtCross.Text))
            If ncross > precnumber - pvarnumber - 4 Then
                MsgBox("データ数と変数数に比べて期間数が大きすぎます。", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            res = set_paneldata(ovar) : If res = 1 Then GoTo FuncError
            res = set_crossregvar(ovar) : If res = 1 Then GoTo FuncError
            ' The graph has one data row per held-out row, rows 1..ncross.
            Main.g_resgraphrow = ncross
            Main.g_resgraphcol = 2
            ReDim Main.g_resgraphdata(Main.g_resgraphrow, Main.g_resgraphcol)
            Main.g_resgraphdata(0, 1) = gs_varname(ovar)
            Main.g_resgraphdata(0, 2) = "予測値"
            rstart = CInt(Val(txtMFirst.Text))
            driff = CInt(Val(txtMDev.Text))
            For rec = precnumber - ncross To precnumber - 1
                ' Label spacing counts from the first held-out row, so rstart is an offset within
                ' the validated rows, not within the whole panel.
                If driff <> 0 AndAlso rec - rstart - (precnumber - ncross) >= 0 AndAlso (rec - rstart - (precnumber - ncross)) Mod driff = 0 Then
                    Main.g_resgraphdata(rec + 1 - precnumber + ncross, 0) = gs_recname1(rec + period + (npred - 1))
                End If
                Main.g_resgraphdata(rec + 1 - precnumber + ncross, 1) = Format$(panel(rec, 0), "")
                Main.g_resgraphdata(rec + 1 - precnumber + ncross, 2) = Format$(yreg(rec, ovar), "")
            Next rec
            Main.g_resgraphcaption = "交差検証グラフ"
            Main.g_graphtype = 7
            If Not IsNothing(Main.g_frmResultGraph) Then Main.g_frmResultGraph.Dispose()
            Main.g_frmResultGraph = New frmResultGraph
            Exit Sub
        End If

FuncError:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub

    '各種データグラフ
    Private Function rep_line(ByVal mode As Integer) As Integer
        ' Copies every variable of gs_data, one series per column, into Main.g_resgraphdata and
        ' opens a new graph window; mode 0, 1 or 2 picks the caption and Main.g_graphtype. Returns
        ' 0, or 1 with Main.g_message set.
        Dim rec, var As Integer
        Dim rstart, driff As Integer
        On Error GoTo FuncError

        Main.g_message = "問題が発生しました。(rep_line)"
        If mode = 0 Then
            Main.g_resgraphcaption = "折れ線グラフ"
            Main.g_graphtype = 7
        ElseIf mode = 1 Then
            Main.g_resgraphcaption = "横折れ線グラフ"
            Main.g_graphtype = 16
        ElseIf mode = 2 Then
            Main.g_resgraphcaption = "誤差付き折れ線グラフ"
            Main.g_graphtype = 27
        End If
        Main.g_resgraphrow = gs_recnumber(0)
        Main.g_resgraphcol = gs_varnumber
        ' Mode 2 reads the columns as data and standard-error pairs, so an odd column count is
        ' refused with its own message.
        If mode = 2 And Main.g_resgraphcol Mod 2 <> 0 Then
            Main.g_message = "誤差付き折れ線グラフでは、データと標準誤差の組み合わせのため、変数は偶数です。"
            GoTo FuncError
        End If
        ReDim Main.g_resgraphdata(Main.g_resgraphrow, Main.g_resgraphcol)
        For var = 1 To Main.g_resgraphcol
            Main.g_resgraphdata(0, var) = gs_varname(var - 1)
        Next var
        rstart = CInt(Val(txtMFirst.Text))
        driff = CInt(Val(txtMDev.Text))
        For rec = 1 To Main.g_resgraphrow
            ' rec is 1-based here, so rstart 1 labels the first row, while the panel graphs count
            ' rows from 0.
            If driff <> 0 AndAlso rec - rstart >= 0 AndAlso (rec - rstart) Mod driff = 0 Then
                Main.g_resgraphdata(rec, 0) = gs_recname1(rec - 1)
            End If
        Next rec
        For rec = 1 To Main.g_resgraphrow
            For var = 1 To Main.g_resgraphcol
                ' Empty cells stay empty rather than being converted to a number.
                If (CStr(gs_data(rec - 1, var - 1)) = "") Then
                    Main.g_resgraphdata(rec, var) = ""
                Else
                    Main.g_resgraphdata(rec, var) = gs_data(rec - 1, var - 1)
                End If
            Next var
        Next rec
        If Not IsNothing(Main.g_frmResultGraph) Then Main.g_frmResultGraph.Dispose()
        Main.g_frmResultGraph = New frmResultGraph
        Return 0

FuncError:
        Return 1
    End Function

    '各種データグラフ
    Private Sub cmdDGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDGraph.Click
        ' Graphs the raw data as line charts; stat_makedata is called with 100 here, not 4 as in
        ' the panel analyses.
        Dim ret As Integer
        On Error GoTo FuncError

        Main.g_message = "グラフ描画に問題があります。"
        ret = stat_makedata(100)
        If ret = 1 Then
            Exit Sub
        End If

        ret = rep_line(0) : If ret = 1 Then GoTo FuncError
        Exit Sub
FuncError:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub

    ' 時系列分析
    '時系列設定
    Private Function calc_tseries() As Integer
        ' Fills tspredict2 for the chosen target, or for every variable under すべて, by running
        ' add_tseries and copying its tspredict. Rows run 0..gs_recnumber(0)+npred-1, so the last
        ' npred rows lie past the data. tstart keeps the value from the last add_tseries call,
        ' which set_paneldata turns into ptstart.
        Dim rec, res, th As Integer
        On Error GoTo FuncError

        ReDim tspredict2(gs_recnumber(0) + npred - 1, gs_varnumber - 1)
        precnumber = gs_recnumber(0) - period - (npred - 1)
        pvarnumber = gs_varnumber * period + 1
        tstart = 0
        ' Data row of panel row 0's target; period 3 and npred 2 give 4.
        pstart = period + npred - 1
        If cmbObjective.Text = "すべて" Then
            For th = 0 To gs_varnumber - 1
                res = add_tseries(th) : If res = 1 Then GoTo FuncError
                For rec = 0 To gs_recnumber(0) + npred - 1
                    tspredict2(rec, th) = tspredict(rec)
                Next rec
            Next th
        Else
            res = add_tseries(ovar) : If res = 1 Then GoTo FuncError
            For rec = 0 To gs_recnumber(0) + npred - 1
                tspredict2(rec, ovar) = tspredict(rec)
            Next rec
        End If
        '
        Return 0
FuncError:
        Main.g_message = "時系列データの計算に問題があります。(calc_tseries)"
        Return 1
    End Function

    '時系列変数の設定
    Private Function add_tseries(ByVal ov As Integer) As Integer
        ' Builds an out-of-sample forecast series for variable ov: for each end point it refits
        ' trend and cycle on data rows 0..rmax-1 only and keeps the value npred steps later.
        ' Example: cycle 12 and npred 1 give tstart 24; the first pass fits rows 0..23 and fills
        ' tspredict(24), the last fills tspredict(gs_recnumber(0)). Rows before tstart keep the
        ' missing-value marker.
        Dim rec, res As Integer
        On Error GoTo FuncError

        res = gcycle() : If res = 1 Then GoTo FuncError
        ReDim tspredict(gs_recnumber(0) + npred - 1)
        For rec = 0 To gs_recnumber(0) + npred - 1
            tspredict(rec) = -9.99999999 * (10 ^ 99)
        Next rec
        ' Two full cycles of the longest period come before the first forecast; with no cycle
        ' given maxmd is 1, so tstart is npred+1.
        tstart = 2 * maxmd + npred - 1
        ' Each pass refits everything on a window one row longer, which makes this loop the slow
        ' part of cmdTSData.
        For maxts = tstart + 1 To gs_recnumber(0) + npred
            ' rmax observed rows plus emax = npred extrapolated rows give nmax, which equals
            ' maxts; the fit uses rows 0..rmax-1.
            rmax = maxts - npred
            emax = npred
            nmax = rmax + emax
            dstart = 0
            dend = rmax - 1
            ReDim datrend(nmax)
            ReDim damp(nmax)
            ReDim dcycle(nmax)
            ReDim rdata(nmax)
            For rec = 0 To nmax - 1
                ' Rows past dend get the missing-value marker, so later steps fill them only by
                ' extrapolation.
                If rec >= dstart And rec <= dend Then
                    rdata(rec) = CDbl(gs_data(rec, ov))
                Else
                    rdata(rec) = -9.99999999 * (10 ^ 99)
                End If
            Next rec
            '傾向変動の設定
            res = set_atrend() : If res = 1 Then GoTo FuncError
            ' Snapshot of the detrended series before the amplitude and cycle steps change rdata.
            ReDim prdata(nmax - 1)
            For rec = 0 To nmax - 1
                prdata(rec) = rdata(rec)
            Next rec
            '振幅変動の設定
            res = set_amplitude(0) : If res = 1 Then GoTo FuncError
            ' 周期変動の設定
            res = set_cycle() : If res = 1 Then GoTo FuncError
            ' Only the last index, npred steps past the fitted window, is kept from each pass.
            tspredict(nmax - 1) = datrend(nmax - 1) + damp(nmax - 1) * dcycle(nmax - 1)
        Next maxts
        Return 0
FuncError:
        Main.g_message = "時系列分析の追加に問題があります。(add_tseries)"
        Return 1
    End Function
    ''' <summary>
    ''' Fits the trend with set_tslregvar on the value-time pairs from set_tsdata and stores it in
    ''' datrend, extrapolated rows included. rdata is left holding the detrended values inside
    ''' dstart..dend and the missing-value marker elsewhere.
    ''' </summary>
    Private Function set_atrend() As Integer
        Dim rec, res As Integer
        On Error GoTo FuncError

        res = set_tsdata() : If res = 1 Then GoTo FuncError
        res = set_tslregvar() : If res = 1 Then GoTo FuncError
        For rec = 0 To nmax - 1
            If rec >= dstart Then
                datrend(rec) = tsyreg(rec)
            Else
                datrend(rec) = -9.99999999 * (10 ^ 99)
            End If
            If rec >= dstart And rec <= dend Then
                rdata(rec) = rdata(rec) - tsyreg(rec)
            Else
                rdata(rec) = -9.99999999 * (10 ^ 99)
            End If
        Next rec
        Return 0

FuncError:
        Main.g_message = "傾向変動の分離に問題があります。(set_atrend)"
        Return 1
    End Function
    'データの設定
    Public Function set_tsdata() As Integer
        ' Loads rdata rows dstart..dend into ts_data, the value in column 0 and the time 1, 2, ...
        ' in column 1.
        Dim rec As Integer
        On Error GoTo FuncError

        ts_varnumber = 2
        ts_recnumber = dend - dstart + 1
        ReDim ts_data(ts_recnumber - 1, ts_varnumber - 1)
        For rec = 0 To ts_recnumber - 1
            ts_data(rec, 0) = rdata(rec + dstart)
            ts_data(rec, 1) = rec + 1
        Next rec
        Return 0

FuncError:
        set_tsdata = 1
        Main.g_message = "変数の書き換えに問題があります。(set_tsdata)"
        Exit Function
    End Function
    ''' <summary>
    ''' Least squares of ts_data column 0 on the other columns through their covariance matrix:
    ''' slopes S^-1 s_xy, intercept mean_y minus the slopes times the means. Fills tsyreg for the
    ''' fitted rows and for emax rows after them.
    ''' </summary>
    Private Function set_tsregvar() As Integer
        Dim i, j, var As Integer
        Dim sum As Double
        Dim rec As Integer
        Dim ret As Integer
        On Error GoTo FuncError

        rec = ts_recnumber
        ret = set_tscovar() : If ret = 1 Then GoTo FuncError

        Dim xmatrix(,) As Double
        Dim ixmatrix(,) As Double
        Dim xy() As Double
        ' This local bparam hides the form's coefficient table, so the panel results are left
        ' untouched.
        Dim bparam() As Double

        ReDim xmatrix(ts_varnumber - 2, ts_varnumber - 2)
        ReDim ixmatrix(ts_varnumber - 2, ts_varnumber - 2)
        ReDim xy(ts_varnumber - 2)
        ReDim bparam(ts_varnumber - 1)
        For i = 0 To ts_varnumber - 2
            For j = 0 To ts_varnumber - 2
                xmatrix(i, j) = ts_covar(i + 1, j + 1)
            Next j
            xy(i) = ts_covar(i + 1, 0)
        Next i
        ret = mat_inv(xmatrix, ts_varnumber - 1, ixmatrix) : If ret = 0 Then GoTo FuncError

        For i = 1 To ts_varnumber - 1
            bparam(i) = 0
            For j = 0 To ts_varnumber - 2
                bparam(i) = bparam(i) + ixmatrix(i - 1, j) * xy(j)
            Next
        Next i
        sum = ts_mean(0)
        For j = 1 To ts_varnumber - 1
            sum = sum - bparam(j) * ts_mean(j)
        Next j
        bparam(0) = sum
        '再帰係数の設定
        ReDim breg(ts_varnumber - 1)
        For var = 0 To ts_varnumber - 1
            breg(var) = bparam(var)
        Next var
        '傾向変動の取得
        ReDim tsyreg(nmax - 1)
        For rec = 0 To ts_recnumber - 1
            tsyreg(rec + dstart) = breg(0)
            For var = 1 To ts_varnumber - 1
                tsyreg(dstart + rec) = tsyreg(dstart + rec) + breg(var) * ts_data(rec, var)
            Next var
        Next rec
        For rec = 0 To emax - 1
            tsyreg(rmax + rec) = breg(0)
            For var = 1 To ts_varnumber - 1
                ' Extrapolated regressors continue the last step: with time 1..n, step rec uses n
                ' + (rec+1).
                tsyreg(rmax + rec) = tsyreg(rmax + rec) + breg(var) * (ts_data(ts_recnumber - 1, var) + (ts_data(ts_recnumber - 1, var) - ts_data(ts_recnumber - 2, var)) * (rec + 1))
            Next var
        Next rec
        Return 0

FuncError:
        set_tsregvar = 1
        Main.g_message = "重回帰分析の計算に問題があります。(set_tsregval)"
        Exit Function
    End Function
    ''' <summary>
    ''' Local trend fit: for each time 1..ts_recnumber+emax it solves a kernel-weighted
    ''' least-squares line of standardised value on standardised time, weighting data points near
    ''' that time, and stores the line's value at that time in tsyreg. Times past the data use the
    ''' same method, which gives the extrapolated trend.
    ''' </summary>
    Private Function set_tslregvar() As Integer
        Dim i, rec, var, rec1, rec2, line1, line2 As Integer
        Dim sum As Double
        Dim ret As Integer
        On Error GoTo FuncError

        ret = set_tscovar()
        If ret = 1 Then GoTo FuncError

        Dim nx(,) As Double
        Dim nxw(,) As Double
        Dim xmatrix(,) As Double
        Dim tsmx(,) As Double
        Dim itsmx(,) As Double
        Dim xwy() As Double
        Dim xy() As Double
        ReDim nx(ts_recnumber - 1, ts_varnumber - 1)

        Dim sdata, sdata1, std, buf2 As Double
        Dim fdev As Double
        '各変数ごとの規準化
        For rec = 0 To ts_recnumber - 1
            For var = 0 To ts_varnumber - 1
                ' z-scores using the ts_covar diagonals as variances, so the weights and fit work
                ' on the same scale whatever the units.
                nx(rec, var) = (ts_data(rec, var) - ts_mean(var)) / (ts_covar(var, var) ^ 0.5)
            Next var
        Next rec
        '傾向変動の取得
        ReDim tsyreg(nmax - 1)
        For i = 0 To ts_recnumber + emax - 1
            sdata = i + 1
            sdata1 = (sdata - ts_mean(1)) / (ts_covar(1, 1) ^ 0.5)
            ' pband is re-read from txtPBand for every point; it scales the kernel width and must
            ' be non-zero for the weights to be finite.
            pband = Val(txtPBand.Text)
            fdev = 0
            std = 0
            For rec = 0 To ts_recnumber - 1
                fdev = fdev + Math.Abs(sdata1 - nx(rec, 1))
                std = std + (sdata1 - nx(rec, 1)) ^ 2
            Next rec
            fdev = fdev / ts_recnumber
            ' buf2 is the sample variance of the absolute distances from this time to all data
            ' times, so the kernel width follows their spread.
            buf2 = std / (ts_recnumber - 1) - fdev ^ 2 * ts_recnumber / (ts_recnumber - 1)

            '近い点を調査
            ReDim weight(ts_recnumber - 1)
            For rec = 0 To ts_recnumber - 1
                ' Weight exp(-(d/pband)^2/buf2): data points at this time get weight 1 and distant
                ' ones approach 0.
                weight(rec) = Math.Exp(-(Math.Abs(sdata1 - nx(rec, 1)) / pband) ^ 2 / buf2)
            Next rec
            '行列Ｘの設定
            ReDim xmatrix(ts_recnumber - 1, ts_varnumber - 1)
            For var = 0 To ts_varnumber - 1
                For rec = 0 To ts_recnumber - 1
                    If var = 0 Then
                        xmatrix(rec, var) = 1
                    Else
                        xmatrix(rec, var) = nx(rec, var)
                    End If
                Next rec
            Next var
            '重み行列の設定
            ReDim nxw(ts_recnumber - 1, ts_recnumber - 1)
            For rec = 0 To ts_recnumber - 1
                For var = 0 To ts_recnumber - 1
                    If var = rec Then
                        nxw(var, rec) = weight(var)
                    Else
                        nxw(var, rec) = 0
                    End If
                Next var
            Next rec
            '行列Ｘの内積
            ReDim tsmx(ts_varnumber - 1, ts_varnumber - 1)
            For line1 = 0 To ts_varnumber - 1
                For line2 = 0 To ts_varnumber - 1
                    tsmx(line1, line2) = 0
                    For rec1 = 0 To ts_recnumber - 1
                        For rec2 = 0 To ts_recnumber - 1
                            tsmx(line1, line2) = tsmx(line1, line2) + xmatrix(rec1, line1) * nxw(rec1, rec2) * xmatrix(rec2, line2)
                        Next rec2
                    Next rec1
                Next line2
            Next line1
            '逆行列
            ReDim itsmx(ts_varnumber - 1, ts_varnumber - 1)
            ' A 2 by 2 system: intercept and time slope in standardised units.
            ret = mat_inv(tsmx, ts_varnumber, itsmx) : If ret = 0 Then GoTo FuncError

            '重み付き列ベクトル
            ReDim xwy(ts_recnumber - 1)
            For line1 = 0 To ts_varnumber - 1
                xwy(line1) = 0
                For rec1 = 0 To ts_recnumber - 1
                    For rec2 = 0 To ts_recnumber - 1
                        xwy(line1) = xwy(line1) + xmatrix(rec1, line1) * nxw(rec1, rec2) * nx(rec2, 0)
                    Next rec2
                Next rec1
            Next line1
            '逆行列と列ベクトルの積
            ReDim xy(ts_varnumber - 1)
            For line1 = 0 To ts_varnumber - 1
                xy(line1) = 0
                For line2 = 0 To ts_varnumber - 1
                    xy(line1) = xy(line1) + itsmx(line1, line2) * xwy(line2)
                Next line2
            Next line1
            'パラメータの設定
            ReDim breg(ts_varnumber - 1)
            For var = 1 To ts_varnumber - 1
                ' Back to original units: slope times sd_y/sd_x, then intercept mean_y + sd_y*b0 -
                ' slope*mean_x.
                breg(var) = xy(var) * (ts_covar(0, 0) / ts_covar(var, var)) ^ 0.5
            Next var
            sum = 0
            For var = 1 To ts_varnumber - 1
                sum = sum + breg(var) * ts_mean(var)
            Next var
            breg(0) = ts_mean(0) + (ts_covar(0, 0) ^ 0.5) * xy(0) - sum
            ' Only the local line's value at this point's own time is kept.
            tsyreg(dstart + i) = breg(0) + breg(1) * sdata
        Next i
        Return 0

FuncError:
        set_tslregvar = 1
        Main.g_message = "重回帰分析の計算に問題があります。(set_tslregval)"
        Exit Function
    End Function
    ''' <summary>
    ''' Means and n-1 sample covariances of all ts_data columns into ts_mean and ts_covar;
    ''' ts_recnumber must be at least 2.
    ''' </summary>
    Private Function set_tscovar() As Integer
        Dim rec, var1, var2 As Integer
        Dim mean, btemp, bstemp As Double
        On Error GoTo FuncError

        ReDim ts_mean(ts_varnumber - 1)
        ReDim ts_covar(ts_varnumber - 1, ts_varnumber - 1)
        '平均計算
        rec = ts_recnumber
        For var1 = 0 To ts_varnumber - 1
            mean = 0
            For rec = 0 To ts_recnumber - 1
                mean = mean + ts_data(rec, var1)
            Next rec
            ts_mean(var1) = mean / ts_recnumber
        Next var1
        '変数ごとの共分散の設定
        For var1 = 0 To ts_varnumber - 1
            For var2 = 0 To ts_varnumber - 1
                btemp = 0
                For rec = 0 To ts_recnumber - 1
                    btemp = btemp + ts_data(rec, var1) * ts_data(rec, var2)
                Next rec
                bstemp = btemp / (ts_recnumber - 1) - (ts_mean(var1) * ts_mean(var2) * ts_recnumber / (ts_recnumber - 1))
                ts_covar(var1, var2) = bstemp
            Next var2
        Next var1
        Return 0

FuncError:
        Main.g_message = "共分散の設定に問題があります。(set_tscovar)"
        Return 1
    End Function
    Public Function set_tsampdata() As Integer
        ' Prepares amplitude data: each residual's absolute value divided by ampave, the mean
        ' absolute residual over dstart..dend, paired with time 1, 2, ....
        Dim rec As Integer
        Dim mean As Double
        On Error GoTo FuncError

        ts_varnumber = 2

        ts_recnumber = rmax - dstart
        ReDim ts_data(ts_recnumber - 1, ts_varnumber - 1)
        mean = 0
        For rec = dstart To dend
            mean = mean + Math.Abs(rdata(rec))
        Next rec
        ampave = mean / (dend - dstart + 1)
        For rec = 0 To ts_recnumber - 1
            ts_data(rec, 0) = Math.Abs(rdata(rec + dstart) / ampave)
            ts_data(rec, 1) = rec + 1
        Next rec
        Return 0

FuncError:
        set_tsampdata = 1
        Main.g_message = "変数の書き換えに問題があります。(set_tsampdata)"
        Exit Function
    End Function
    ''' <summary>
    ''' Sets damp, the factor applied to the cycle. Mode 0 makes it 1 everywhere and returns; any
    ''' other mode regresses the scaled absolute residuals on time with set_tsregvar, uses the fit
    ''' as damp and divides rdata by it inside dstart..dend.
    ''' </summary>
    Private Function set_amplitude(ByVal mode As Integer) As Integer
        Dim rec, ret As Integer
        On Error GoTo FuncError

        If mode = 0 Then
            For rec = 0 To nmax - 1
                damp(rec) = 1
            Next rec
            Return 0
        End If

        ret = set_tsampdata() : If ret = 1 Then GoTo FuncError
        ret = set_tsregvar() : If ret = 1 Then GoTo FuncError
        For rec = 0 To nmax - 1
            If rec >= dstart Then
                damp(rec) = tsyreg(rec)
            Else
                damp(rec) = -9.99999999 * (10 ^ 99)
            End If
            If rec >= dstart And rec <= dend Then
                rdata(rec) = rdata(rec) / damp(rec)
            Else
                rdata(rec) = -9.99999999 * (10 ^ 99)
            End If
        Next rec
        Return 0

FuncError:
        set_amplitude = 1
        Main.g_message = "振幅変動の分離に問題があります。(set_amplitude)"
        Exit Function
    End Function

    ' 周期の取得
    Private Function gcycle() As Integer
        ' Parses txtCycle, after DelSpace, as comma-separated cycle lengths into md, with nmd
        ' their count and maxmd the largest: 12,4 gives md 12 and 4, nmd 2, maxmd 12. A blank
        ' field means no cycle, nmd 0 and maxmd 1. md holds ten entries, so an eleventh raises an
        ' index error that ends in FuncError.
        Dim str As String
        Dim num As Integer
        Dim md1 As Integer
        Dim mstr As String
        On Error GoTo FuncError

        str = txtCycle.Text
        str = DelSpace(str)
        If str = "" Then
            nmd = 0
            maxmd = 1
            Return 0
        End If
        num = 0
        md1 = InStr(1, str, ",")
        Do While md1 > 0
            mstr = SLeft(str, md1 - 1)
            md(num) = CInt(Val(mstr))
            num = num + 1
            str = SRight(str, Len(str) - md1)
            md1 = InStr(1, str, ",")
        Loop
        md(num) = CInt(Val(str))
        num = num + 1
        nmd = num
        maxmd = 0
        For num = 0 To nmd - 1
            If md(num) > maxmd Then
                maxmd = md(num)
            End If
        Next num
        Return 0

FuncError:
        gcycle = 1
        Main.g_message = "周期の取得に問題があります。(gcycle)"
        Exit Function
    End Function

    '周期変動の設定 - 周期の数: nmd,周期の値: md, 最大周期数: maxmd
    Private Function set_cycle() As Integer
        ' Removes periodic components one cycle length at a time: for each md(n) it averages the
        ' non-missing values at each phase, takes the Fourier coefficients of that phase profile,
        ' rebuilds the component over the fitted rows and the emax rows beyond, subtracts it from
        ' rdata and adds it to dcycle.
        Dim rec, season, nq, ntime, nsd, num, n As Integer
        Dim ret As Integer
        Dim coss(), sins() As Double
        Dim sdata() As Double
        Dim nlive() As Integer
        ' This local prdata hides the form field of the same name.
        Dim prdata(nmax - 1) As Double
        On Error GoTo FuncError

        ret = gcycle() : If ret = 1 Then GoTo FuncError

        For num = 0 To nmd - 1
            ' Each cycle must be shorter than half the full record count, not half the current
            ' window.
            If md(num) >= (gs_recnumber(0)) / 2 Then
                Main.g_message = "周期は全期間の1/2までです。(set_season)"
                GoTo FuncError
            End If
        Next num

        If nmd = 0 Then
            For rec = 0 To rmax - 1
                dcycle(rec) = 0
            Next rec
            For rec = 0 To emax - 1
                dcycle(rmax + rec) = 0
            Next rec
        Else
            For n = 0 To nmd - 1
                ' ntime full cycles fit in rmax with nsd rows left over: rmax 10 and cycle 4 give
                ' 2 and 2, so phases 0 and 1 average three values and phases 2 and 3 two.
                ntime = rmax \ md(n)
                nsd = rmax Mod md(n)
                ReDim coss(md(n) - 1)
                ReDim sins(md(n) - 1)
                ReDim sdata(md(n) - 1)
                ReDim nlive(md(n) - 1)
                For nq = 0 To ntime - 1
                    For season = 0 To md(n) - 1
                        If rdata(md(n) * nq + season) <> -9.99999999 * (10 ^ 99) Then
                            sdata(season) = sdata(season) + rdata(md(n) * nq + season)
                            nlive(season) = nlive(season) + 1
                        End If
                    Next season
                Next nq
                For season = 0 To nsd - 1
                    If rdata(md(n) * ntime + season) <> -9.99999999 * (10 ^ 99) Then
                        sdata(season) = sdata(season) + rdata(md(n) * ntime + season)
                        nlive(season) = nlive(season) + 1
                    End If
                Next season
                For season = 0 To md(n) - 1
                    sdata(season) = sdata(season) / nlive(season)
                Next season
                For season = 0 To md(n) - 1
                    For nq = 0 To md(n) - 1
                        ' Discrete Fourier coefficients of the phase means, scaled by 1/md(n).
                        coss(season) = coss(season) + (1 / md(n)) * sdata(nq) * Math.Cos(3.14159265358979 * season * 2 * nq / md(n))
                        sins(season) = sins(season) + (1 / md(n)) * sdata(nq) * Math.Sin(3.14159265358979 * season * 2 * nq / md(n))
                    Next nq
                Next season
                For rec = 0 To rmax - 1
                    prdata(rec) = 0
                    For season = 0 To md(n) - 1
                        ' Summing all md(n) harmonics rebuilds the phase means exactly:
                        ' prdata(rec) equals sdata(rec Mod md(n)), and past rmax the profile
                        ' repeats as the forecast.
                        prdata(rec) = prdata(rec) + coss(season) * Math.Cos(3.14159265358979 * season * 2 * rec / md(n)) + sins(season) * Math.Sin(3.14159265358979 * season * 2 * rec / md(n))
                    Next season
                    If rdata(rec) <> -9.99999999 * (10 ^ 99) Then
                        rdata(rec) = rdata(rec) - prdata(rec)
                    Else
                        rdata(rec) = -9.99999999 * (10 ^ 99)
                    End If
                    dcycle(rec) = dcycle(rec) + prdata(rec)
                Next rec
                For rec = 0 To emax - 1
                    prdata(rmax + rec) = 0
                    For season = 0 To md(n) - 1
                        prdata(rmax + rec) = prdata(rmax + rec) + coss(season) * Math.Cos(3.14159265358979 * season * 2 * (rmax + rec) / md(n)) + sins(season) * Math.Sin(3.14159265358979 * season * 2 * (rmax + rec) / md(n))
                    Next season
                    dcycle(rmax + rec) = dcycle(rmax + rec) + prdata(rmax + rec)
                Next rec
            Next n
        End If
        For rec = 0 To nmax - 1
            If rec >= dstart And rec <= dend Then
                rdata(rec) = rdata(rec) - (damp(rec) * dcycle(rec))
            Else
                rdata(rec) = -9.99999999 * (10 ^ 99)
            End If
        Next rec

        Return 0

FuncError:
        Main.g_message = "周期変動の分離に問題があります。(set_cycle)"
        Return 1
    End Function

    ''' <summary>
    ''' Toggling the option marks the stored series as not set up and enables the band and cycle
    ''' inputs only while it is on.
    ''' </summary>
    Private Sub chkTSeries_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTSeries.CheckedChanged
        tseriesOK = 0
        lblTSeries.Text = "未設定です。"
        If chkTSeries.Checked Then
            lblPBand.Enabled = True
            txtPBand.Enabled = True
            lblCycle.Enabled = True
            txtCycle.Enabled = True
        Else
            lblPBand.Enabled = False
            txtPBand.Enabled = False
            lblCycle.Enabled = False
            txtCycle.Enabled = False
        End If
    End Sub

    Private Sub cmdTSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTSData.Click
        ' Computes the time-series column ahead of the analyses. When checked, calc_tseries fills
        ' tspredict2 and tstart; when unchecked only tstart and pstart are reset. Either way
        ' tseriesOK becomes 1 and the grid page is recorded, which the other handlers check.
        Dim ret As Integer
        On Error GoTo FuncError

        Main.g_message = "処理できません。"
        ret = stat_makedata(4)
        If ret = 1 Then
            Exit Sub
        End If

        'データ設定
        period = CInt(Val(txtPeriod.Text))
        npred = CInt(Val(txtPredict.Text))
        pvarnumber = gs_varnumber * period + 2       '定数項、目的変数 + Var(ｔ－ｊ)=gs_varnumber*period
        precnumber = gs_recnumber(0) - period - (npred - 1)    '期間を表すので現実のデータ数＝gs_recnumber(0)

        precnumber = gs_recnumber(0) - period - (npred - 1)    'パネル期間の数
        pvarnumber = gs_varnumber * period + 1        'パネル変数の数
        If chkTSeries.Checked = False Then
            ReDim panel(precnumber - 1, pvarnumber - 1)
        Else
            ReDim panel(precnumber - 1, pvarnumber)
        End If
        tstart = 0
        pstart = period + npred - 1
        'tstartとpstartを追加（時系列）
        '時系列設定
        If chkTSeries.Checked Then
            lblTSeries.Text = "計算中です。"
            ret = calc_tseries() : If ret = 1 Then GoTo FuncError
            lblTSeries.Text = "計算が終わりました。"
        End If
        ' Reached only after calc_tseries succeeded or was not needed.
        tseriesOK = 1
        pcurrentpage = Main.g_currentpage

        Exit Sub

FuncError:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub

    '================================================================
    '時系列設定
    '================================================================
    Private Sub txtPeriod_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPeriod.TextChanged
        ' pstart depends on the lag count, so the stored series is marked as not set up.
        tseriesOK = 0
        lblTSeries.Text = "未設定です。"
    End Sub
    Private Sub txtPredict_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPredict.TextChanged
        ' The horizon changes the length of tspredict2 and tstart, so the stored series is marked
        ' as not set up.
        tseriesOK = 0
        lblTSeries.Text = "未設定です。"
    End Sub
    Private Sub txtPBand_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPBand.TextChanged
        ' The bandwidth changes every trend fit, so the stored series is marked as not set up.
        tseriesOK = 0
        lblTSeries.Text = "未設定です。"
    End Sub
    Private Sub txtCycle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCycle.TextChanged
        ' The cycle lengths change tstart and the cycle component, so the stored series is marked
        ' as not set up.
        tseriesOK = 0
        lblTSeries.Text = "未設定です。"
    End Sub
    ''' <summary>
    ''' ncross is read when validation runs and plays no part in the stored series, so nothing is
    ''' reset here.
    ''' </summary>
    Private Sub txtCross_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCross.TextChanged

    End Sub

End Class
