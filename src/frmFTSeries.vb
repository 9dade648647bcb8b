' Splits a two-column time series into trend + amplitude × cycle and reports each part, the
' combined prediction and its fit in the shared result windows. Every analysis button follows the
' same chain: stat_makedata(4), then set_data, set_trend, set_amp, and finally set_cycle or
' set_pgram. Each stage removes its own component from the working array rdata and stores its
' per-row estimate in ptdata, padata or pcdata, so the stages must run in this order on freshly
' loaded data. All arrays are form-level state and are rebuilt on every click. Each helper returns
' 0 on success, or 1 after putting a message in g_message, which the handler then shows in a
' message box.
Option Compare Text
Public Class frmFTSeries
    ''' <summary>
    ''' Always set to 0 by set_data, so data is read from the first record onward.
    ''' </summary>
    Dim startrec As Integer 'データの開始行
    Dim nrow As Integer '行数
    Dim tdata() As Double '時間データ
    ''' <summary>
    ''' Mean spacing between consecutive time values. set_cycle uses it to turn a period counted in
    ''' rows into an angular frequency, and cmdGraph uses it to turn a tick step counted in rows
    ''' into time units.
    ''' </summary>
    Dim dtime As Double '時間間隔
    ''' <summary>
    ''' Working residual. Each stage overwrites it in place: the trend is subtracted, the amplitude
    ''' is divided out, then the cycle is subtracted. orgdata keeps the untouched values.
    ''' </summary>
    Dim rdata() As Double '実測データ
    ''' <summary>
    ''' Scratch output of set_regvar. It is copied into tparam or aparam right after each call,
    ''' because the next call reallocates it.
    ''' </summary>
    Dim param() As Double '回帰パラメータ
    Dim tparam() As Double '傾向変動
    Dim tmode As Integer 'トレンドの式 -1:無し 0:定数 1:1次 2:2次
    Dim aparam() As Double '振幅変動
    ''' <summary>
    ''' Besides the values in the existing comment, set_amp uses 5 for the exponential model.
    ''' </summary>
    Dim amode As Integer '振幅の式　-1:無し 1:1次 2:2次
    ''' <summary>
    ''' Set to nrow \ 2 by set_pgram. pgram is then valid at indices 1 to npgram-1.
    ''' </summary>
    Dim npgram As Integer 'ピリオドグラムの次元
    Dim pgram() As Double 'ピリオドグラムのデータ
    Dim camp As Double '角振動数の振幅
    Dim comega As Double '角振動数
    Dim cphi As Double '角振動数の位相
    Dim orgdata() As Double '実測データ
    ''' <summary>
    ''' The three estimate arrays combine row by row as prediction = ptdata + padata * pcdata, both
    ''' in cmdResult and in cmdPred.
    ''' </summary>
    Dim ptdata() As Double '傾向変動　推定値
    Dim padata() As Double '振幅変動　推定値
    Dim pcdata() As Double '周期変動　推定値

    ''' <summary>
    ''' Creating the form is enough to show it: the constructor makes it an MDI child of
    ''' g_frmMDIAnalysis and shows it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Clears the global reference, so other code testing g_frmFTSeries sees that the form is gone.
    ''' </summary>
    Private Sub frmFTSeries_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g_frmFTSeries = Nothing
    End Sub

    ''' <summary>
    ''' Places the form near the top-right of the MDI parent and fills both combo boxes. set_trend,
    ''' set_amp and cmdResult compare the combo text with these exact labels, so a renamed item here
    ''' must be renamed there too.
    ''' </summary>
    Private Sub frmFTSeries_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 100
        cmbTrend.Items.Clear()
        cmbTrend.Items.Add("定数")
        cmbTrend.Items.Add("1次関数")
        cmbTrend.Items.Add("2次関数")
        cmbTrend.Text = "定数"
        cmbAmp.Items.Clear()
        cmbAmp.Items.Add("1次関数")
        cmbAmp.Items.Add("2次関数")
        cmbAmp.Items.Add("指数関数")
        cmbAmp.Text = "指数関数"
    End Sub
    ''' <summary>
    ''' Creates a new frmSt_Set and keeps it in g_frmSt_Set.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub
    ''' <summary>
    ''' Sends the help lines through resprint, sets the caption global, and replaces any open
    ''' result-text window with a new 520×300 one. The help says the data is selected first and the
    ''' time second, which matches the column order set_data reads.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        Dim strprint As String
        strprint = "変数選択"
        resprint(strprint)
        strprint = "　最初にデータ、次に時間を選択して下さい。"
        resprint(strprint)
        strprint = "予測形式"
        resprint(strprint)
        strprint = "　傾向変動＋振幅変動×周期変動"
        resprint(strprint)
        strprint = "周期変動は以下の形式です。"
        resprint(strprint)
        strprint = "　a*cos(wt+d)"
        resprint(strprint)
        strprint = "実測・予測を表すグラフの軸はグラフの軸設定機能で変更可能です。"
        resprint(strprint)
        strprint = "　x軸の目盛りは目盛間隔に50,100等と入力します。"
        resprint(strprint)
        strprint = "　この値は表示のデータ番号の間隔です。"
        resprint(strprint)
        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
    End Sub
    '重回帰分析のデータ設定
    Private Function set_data() As Integer
        ' Copies the selected columns into tdata (column 1) and rdata (column 0), keeps a copy in
        ' orgdata, and computes dtime. It requires exactly two variables and a numeric first time
        ' value.
        Dim asp As Integer
        'データ数をチェック
        On Error GoTo LbErr
        If gs_varnumber <> 2 Then
            g_message = "変数は2つ選んで下さい。(set_data)"
            Return 1
        End If
        ' Only the first time cell is tested. A text header in that row is rejected rather than
        ' skipped.
        If IsNumeric(gs_data(0, 1)) Then
            startrec = 0
        Else
            g_message = "データの1行目が文字列になっています。行を削除して下さい。(set_data)"
            Return 1
        End If
        ' Because startrec is 0, nrow equals the record count of the first variable.
        nrow = gs_recnumber(0) - startrec
        ReDim tdata(nrow - 1)
        ReDim rdata(nrow - 1)
        For asp = 0 To nrow - 1
            tdata(asp) = gs_data(asp + startrec, 1)
            rdata(asp) = gs_data(asp + startrec, 0)
        Next asp
        '元データの読み込み
        ReDim orgdata(nrow - 1)
        For asp = 0 To nrow - 1
            ' The separate copy is needed because set_trend, set_amp and set_cycle all modify
            ' rdata in place, while the prediction and residual outputs compare against the
            ' original values.
            orgdata(asp) = rdata(asp)
        Next
        '時間間隔の計算
        Dim temp As Double
        temp = 0
        ' The differences telescope, so dtime is (last time - first time) / (nrow - 1). For
        ' example, times 0, 2, 4, 6 give 6 / 3 = 2.
        For asp = 1 To nrow - 1
            temp = temp + (tdata(asp) - tdata(asp - 1))
        Next
        dtime = temp / (nrow - 1)
        Return 0
LbErr:
        g_message = "データの初期設定に問題があります。(set_data)"
        Return 1
    End Function
    '重回帰単回帰　回帰変数の設定
    'mode番目までの回帰
    Private Function set_regvar(ByVal mode As Integer) As Integer
        ' Fits a least-squares model to rdata and replaces rdata with what the model leaves
        ' unexplained. Mode 0 gives the mean. Modes 1 to 9 give a polynomial trend of that degree.
        ' Modes 11 and 12 give a degree-1 or degree-2 amplitude fitted to |rdata|. Mode 15 gives
        ' an exponential amplitude. ptdata or padata must already hold nrow elements before the
        ' call.
        Dim nvar As Integer
        On Error GoTo LbErr
        Dim asp, a2sp, a3sp As Integer
        Dim data As Double
        ' A constant trend needs no matrix work: the mean is the least-squares constant, and it is
        ' subtracted from every row.
        If mode = 0 Then
            'モードが零の場合単純に平均を出力する。
            Dim s As Double
            s = 0
            For asp = 0 To nrow - 1
                s = s + rdata(asp)
            Next
            s = s / nrow
            ReDim param(0)
            param(0) = s
            For asp = 0 To nrow - 1
                rdata(asp) = rdata(asp) - s
                ptdata(asp) = s
            Next
        ElseIf mode <= 9 Then
            ' A degree-mode polynomial has mode + 1 coefficients. For example, mode 2 gives b0,
            ' b1, b2 on the columns 1, t, t^2.
            nvar = mode + 1
            ReDim param(nvar - 1)
            Dim xdata(nrow - 1, nvar - 1) As Double
            Dim ydata(nrow - 1) As Double
            For asp = 0 To nrow - 1
                ydata(asp) = rdata(asp)
            Next
            For asp = 0 To nrow - 1
                ' The column of ones carries the intercept b0. Column j holds t^j.
                xdata(asp, 0) = 1
            Next
            For a2sp = 1 To nvar - 1
                For asp = 0 To nrow - 1
                    xdata(asp, a2sp) = tdata(asp) ^ a2sp
                Next
            Next
            Dim axdax(nvar - 1, nvar - 1) As Double
            Dim axdy(nvar - 1) As Double
            Dim invaxdax(nvar - 1, nvar - 1) As Double
            ' Builds XᵀX and then Xᵀy, the normal equations of ordinary least squares.
            For asp = 0 To nvar - 1
                For a2sp = 0 To nvar - 1
                    axdax(asp, a2sp) = 0
                    For a3sp = 0 To nrow - 1
                        axdax(asp, a2sp) = axdax(asp, a2sp) + xdata(a3sp, asp) * xdata(a3sp, a2sp)
                    Next
                Next
            Next
            For asp = 0 To nvar - 1
                axdy(asp) = 0
                For a2sp = 0 To nrow - 1
                    axdy(asp) = axdy(asp) + xdata(a2sp, asp) * ydata(a2sp)
                Next
            Next
            ' The matrix mat_inv writes into invaxdax is used as the inverse of XᵀX, so the loop
            ' below gives param = (XᵀX)⁻¹ Xᵀy.
            Call mat_inv(axdax, nvar, invaxdax)
            For asp = 0 To nvar - 1
                param(asp) = 0
                For a2sp = 0 To nvar - 1
                    param(asp) = param(asp) + invaxdax(asp, a2sp) * axdy(a2sp)
                Next
            Next
            ' Evaluates the fitted polynomial at each row. Subtracting it leaves the detrended
            ' series in rdata, and the fitted value itself is stored as the trend estimate.
            For asp = 0 To nrow - 1
                data = param(0)
                For a2sp = 1 To nvar - 1
                    data = data + param(a2sp) * xdata(asp, a2sp)
                Next
                rdata(asp) = rdata(asp) - data
                ptdata(asp) = data
            Next
            '振幅計算およびピリオドグラム計算
        ElseIf mode < 20 Then
            Dim ydata(nrow - 1) As Double
            ' The amplitude is fitted to the absolute residual, so the sign of each oscillation
            ' does not cancel out. Mode 11 gives nvar = 2 (b0 + b1*t) and mode 12 gives nvar = 3.
            If mode = 11 Or mode = 12 Then
                nvar = mode - 9
                For asp = 0 To nrow - 1
                    ydata(asp) = Math.Abs(rdata(asp))
                Next
            ElseIf mode = 15 Then
                nvar = 2
                For asp = 0 To nrow - 1
                    ydata(asp) = Math.Log(Math.Abs(rdata(asp)))
                Next
            End If
            ReDim param(nvar - 1)
            Dim xdata(nrow - 1, nvar - 1) As Double
            For asp = 0 To nrow - 1
                xdata(asp, 0) = 1
            Next
            For a2sp = 1 To nvar - 1
                For asp = 0 To nrow - 1
                    xdata(asp, a2sp) = tdata(asp) ^ a2sp
                Next
            Next
            Dim axdax(nvar - 1, nvar - 1) As Double
            Dim axdy(nvar - 1) As Double
            Dim invaxdax(nvar - 1, nvar - 1) As Double
            For asp = 0 To nvar - 1
                For a2sp = 0 To nvar - 1
                    axdax(asp, a2sp) = 0
                    For a3sp = 0 To nrow - 1
                        axdax(asp, a2sp) = axdax(asp, a2sp) + xdata(a3sp, asp) * xdata(a3sp, a2sp)
                    Next
                Next
            Next
            For asp = 0 To nvar - 1
                axdy(asp) = 0
                For a2sp = 0 To nrow - 1
                    axdy(asp) = axdy(asp) + xdata(a2sp, asp) * ydata(a2sp)
                Next
            Next
            Call mat_inv(axdax, nvar, invaxdax)
            For asp = 0 To nvar - 1
                param(asp) = 0
                For a2sp = 0 To nvar - 1
                    param(asp) = param(asp) + invaxdax(asp, a2sp) * axdy(a2sp)
                Next
            Next
            If mode = 11 Or mode = 12 Then
                For asp = 0 To nrow - 1
                    data = param(0)
                    For a2sp = 1 To nvar - 1
                        data = data + param(a2sp) * xdata(asp, a2sp)
                    Next
                    ' Dividing by the fitted amplitude leaves an oscillation of roughly constant
                    ' size in rdata, which is what set_cycle and set_pgram analyse.
                    rdata(asp) = rdata(asp) / data
                    padata(asp) = data
                Next
            ElseIf mode = 15 Then
                For asp = 0 To nrow - 1
                    data = param(0)
                    For a2sp = 1 To nvar - 1
                        data = data + param(a2sp) * xdata(asp, a2sp)
                    Next
                    ' The linear fit is in log space, so it is exponentiated back before being
                    ' used as the amplitude.
                    data = Math.Exp(data)
                    rdata(asp) = rdata(asp) / data
                    padata(asp) = data
                Next
                ' Converts the intercept from log b0 to b0, so aparam(0) is the multiplier in
                ' b0*exp(b1*t). For example, an intercept of 0.693 becomes about 2. param(1) stays
                ' as b1.
                param(0) = Math.Exp(param(0))
            End If
        End If
        Return 0
LbErr:
        g_message = "回帰の設定に問題があります。(set_regvar)"
        Return 1
    End Function
    '傾向変動の分離
    Private Function set_trend() As Integer
        ' Chooses the trend model from chkTrend and cmbTrend and stores its coefficients in
        ' tparam. It also sets tmode, which cmdTrend uses to size the result grid. It must run
        ' right after set_data so that the regression sees the raw data.
        Dim asp As Integer
        Dim rtn As Integer
        On Error GoTo LbErr
        ' Four slots are allocated, although at most three coefficients are filled.
        ReDim tparam(3)
        ReDim ptdata(nrow - 1)
        ' With the trend switched off, rdata is left as it is and the trend estimate is zero in
        ' every row.
        If chkTrend.Checked = False Then
            tmode = -1
            tparam(0) = 0
            For asp = 0 To nrow - 1
                ptdata(asp) = 0
            Next
        ElseIf chkTrend.Checked = True Then
            ' If the combo text matches none of the three labels, no branch runs: tmode keeps its
            ' previous value and ptdata stays all zero from the ReDim.
            If cmbTrend.Text = "定数" Then
                tmode = 0
                rtn = set_regvar(0)
                If rtn = 1 Then GoTo LbErr
                tparam(0) = param(0)
            ElseIf cmbTrend.Text = "1次関数" Then
                tmode = 1
                rtn = set_regvar(1)
                If rtn = 1 Then GoTo LbErr
                tparam(0) = param(0)
                tparam(1) = param(1)
            ElseIf cmbTrend.Text = "2次関数" Then
                tmode = 2
                rtn = set_regvar(2)
                If rtn = 1 Then GoTo LbErr
                tparam(0) = param(0)
                tparam(1) = param(1)
                tparam(2) = param(2)
            End If
        End If
        Return 0
LbErr:
        g_message = "傾向変動の設定に問題があります。(set_trend)"
        Return 1
    End Function
    '振幅変動の分離
    Private Function set_amp() As Integer
        ' Chooses the amplitude model from chkAmp and cmbAmp and fits it to the residual left by
        ' set_trend, so it must be called after set_trend. The coefficients go to aparam, and
        ' amode records the model as -1, 1, 2 or 5.
        Dim asp As Integer
        Dim rtn As Integer
        On Error GoTo LbErr
        ReDim aparam(3)
        ReDim padata(nrow - 1)
        ' With the amplitude switched off, the factor is 1 in every row, so the prediction reduces
        ' to trend + cycle and rdata is not rescaled.
        If chkAmp.Checked = False Then
            amode = -1
            aparam(0) = 1
            For asp = 0 To nrow - 1
                padata(asp) = 1
            Next
        ElseIf chkAmp.Checked = True Then
            If cmbAmp.Text = "1次関数" Then
                amode = 1
                rtn = set_regvar(11)
                If rtn = 1 Then GoTo LbErr
                aparam(0) = param(0)
                aparam(1) = param(1)
            ElseIf cmbAmp.Text = "2次関数" Then
                amode = 2
                rtn = set_regvar(12)
                If rtn = 1 Then GoTo LbErr
                aparam(0) = param(0)
                aparam(1) = param(1)
                aparam(2) = param(2)
            ElseIf cmbAmp.Text = "指数関数" Then
                ' The exponential model is stored as amode 5 but fitted with set_regvar mode 15.
                amode = 5
                rtn = set_regvar(15)
                If rtn = 1 Then GoTo LbErr
                aparam(0) = param(0)
                aparam(1) = param(1)
            End If
        End If
        Return 0
LbErr:
        g_message = "振幅変動の設定に問題があります。(set_amp)"
        Return 1
    End Function
    'ピリオドグラムの計算
    Private Function set_pgram() As Integer
        ' Builds a smoothed spectrum of the residual in rdata. It computes the autocorrelation at
        ' each lag, applies a cosine transform, then smooths with weights 0.25/0.5/0.25. The
        ' result goes to pgram and npgram.
        Dim asp, a2sp As Integer
        On Error GoTo LbErr
        Dim ngram As Integer
        Dim adata As Double
        Dim bdata As Double
        Dim asqdata As Double
        Dim bsqdata As Double
        Dim abdata As Double
        Dim aa As Double
        Dim ba As Double
        Dim asqa As Double
        Dim bsqa As Double
        Dim gd As Double
        Dim corrdata() As Double
        ' Lags run from 0 to nrow \ 2. For example, 101 rows give ngram = 50.
        ngram = nrow \ 2
        ReDim corrdata(ngram)
        Dim emp As Integer = 0
        Dim enp As Integer = nrow - 1
        For asp = 0 To ngram
            adata = 0
            bdata = 0
            asqdata = 0
            bsqdata = 0
            abdata = 0
            ' For lag asp, element k is paired with element k + asp, for k from 0 to nrow - 1 -
            ' asp. That gives nrow - asp pairs, and each lag uses its own means and variances.
            For a2sp = emp To enp - asp
                adata = adata + rdata(a2sp)
                bdata = bdata + rdata(a2sp + asp)
                asqdata = asqdata + rdata(a2sp) ^ 2
                bsqdata = bsqdata + rdata(a2sp + asp) ^ 2
                abdata = abdata + rdata(a2sp) * rdata(a2sp + asp)
            Next
            ' A lag with fewer than two pairs cannot give a correlation, so the whole calculation
            ' fails.
            If enp - emp + 1 - asp < 2 Then GoTo LbErr
            aa = adata / (enp - emp + 1 - asp)
            ba = bdata / (enp - emp + 1 - asp)
            asqa = asqdata / (enp - emp + 1 - asp) - aa ^ 2
            bsqa = bsqdata / (enp - emp + 1 - asp) - ba ^ 2
            gd = abdata / (enp - emp + 1 - asp) - aa * ba
            ' Stops when either side has (nearly) zero variance, because the correlation would
            ' need a division by about zero.
            If Math.Abs(asqa * bsqa) < 10 ^ -12 Then GoTo LbErr
            ' gd is the covariance and asqa * bsqa is the product of the variances, so this is the
            ' Pearson correlation at lag asp.
            corrdata(asp) = gd / (asqa * bsqa) ^ 0.5
        Next
        Dim specdata() As Double
        ReDim specdata(ngram)
        ' specdata(k) = Σ 2 * corr(j) * cos(2πjk / (2 * ngram)) for j = 0 to ngram - 1. Index k
        ' therefore corresponds to a period of 2 * ngram / k rows. specdata(ngram) is never filled
        ' and stays 0.
        For asp = 0 To ngram - 1
            For a2sp = 0 To ngram - 1
                specdata(asp) = specdata(asp) + 2 * corrdata(a2sp) * Math.Cos(2 * Math.PI * a2sp * asp / (ngram * 2))
            Next
        Next
        npgram = ngram
        ReDim pgram(ngram)
        For asp = 1 To ngram - 1
            ' Three-point smoothing of each interior point. pgram(0) and pgram(ngram) stay 0, and
            ' pgram(ngram - 1) uses the zero specdata(ngram).
            pgram(asp) = 0.25 * specdata(asp - 1) + 0.5 * specdata(asp) + 0.25 * specdata(asp + 1)
        Next
        Return 0
LbErr:
        g_message = "ピリオドグラムの設定に問題があります。(set_pgram)"
        Return 1
    End Function
    '周期変動の分離
    Private Function set_cycle() As Integer
        ' Estimates a cosine of a user-given period, in rows, from the residual left by set_trend
        ' and set_amp. It averages the residual at each phase of the period and keeps the first
        ' Fourier harmonic of that profile. It then stores the wave in pcdata, subtracts it from
        ' rdata, and stores its amplitude, angular frequency and phase in camp, comega and cphi.
        Dim asp, a2sp, a3sp As Integer
        On Error GoTo LbErr
        Dim dayn As Integer
        dayn = gs_recnumber(0) \ 2 'とりあえず半分にする
        Dim cosdata() As Double
        Dim sindata() As Double
        Dim nends As Integer
        Dim ndel As Integer
        Dim wstr As String
        Dim nterm As Integer
        Dim dterm As Double
        ReDim pcdata(nrow - 1)
        'CYCLE変動の設定
        If chkCycle.Checked = False Then
            For asp = 0 To nrow - 1
                pcdata(asp) = 0
            Next
            Return 0
        Else
            wstr = txtCycle.Text
            wstr = DelSpace(wstr)
            ' The period is read from txtCycle as a row count. A value of 0 makes nrow \ nterm
            ' raise an error, which ends in LbErr.
            nterm = Val(wstr)
            ' nends counts the full periods and ndel the rows left over. For example, 25 rows with
            ' period 7 give 3 full periods and 4 leftover rows (21 to 24), which are added to
            ' phases 0 to 3.
            nends = nrow \ nterm
            ndel = nrow Mod nterm
            ReDim cosdata(nterm - 1)
            ReDim sindata(nterm - 1)
            Dim avgdata(nterm - 1) As Double
            Dim acnt(nterm - 1) As Integer
            'それぞれの周期で何個ずつあるか数える
            For asp = 0 To nends - 1
                For a2sp = 0 To nterm - 1
                    avgdata(a2sp) = avgdata(a2sp) + rdata(nterm * asp + a2sp)
                    acnt(a2sp) = acnt(a2sp) + 1
                Next
            Next
            For a2sp = 0 To ndel - 1
                avgdata(a2sp) = avgdata(a2sp) + rdata(nterm * nends + a2sp)
                acnt(a2sp) = acnt(a2sp) + 1
            Next
            '周期ごとの平均値を計算する。
            For a2sp = 0 To nterm - 1
                avgdata(a2sp) = avgdata(a2sp) / acnt(a2sp)
            Next
            ' Discrete Fourier coefficients of the phase-average profile. cosdata(k) and
            ' sindata(k) are (1/n)Σ avg(j)·cos or sin(2πkj/n). Only k = 1 is used afterwards.
            For asp = 0 To nterm - 1
                For a2sp = 0 To nterm - 1
                    cosdata(asp) = cosdata(asp) + 1 / nterm * avgdata(a2sp) * Math.Cos(Math.PI * asp * 2 * a2sp / nterm)
                    sindata(asp) = sindata(asp) + 1 / nterm * avgdata(a2sp) * Math.Sin(Math.PI * asp * 2 * a2sp / nterm)
                Next
            Next
            'cycledataを設定。
            For asp = 0 To nrow - 1
                ' Rebuilds the first harmonic from the row index, not from tdata, so the wave
                ' assumes evenly spaced rows.
                pcdata(asp) = 2.0 * cosdata(1) * Math.Cos(2 * Math.PI * asp / nterm) _
                            + 2.0 * sindata(1) * Math.Sin(2 * Math.PI * asp / nterm)
                rdata(asp) = rdata(asp) - pcdata(asp)
            Next
            ' 2C·cos x + 2S·sin x equals A·cos(x + φ), with A = 2·√(C² + S²) and φ = atan(−S/C),
            ' plus π when C < 0. This is what the branches below compute.
            camp = 2 * (cosdata(1) ^ 2 + sindata(1) ^ 2) ^ 0.5
            ' Converts from radians per row to radians per time unit. For example, period 12 with
            ' dtime 0.5 gives 2π/6 ≈ 1.047.
            comega = 2 * Math.PI / nterm / dtime
            ' C = 0 is handled separately so that Atan never divides by zero.
            If cosdata(1) = 0 And sindata(1) > 0 Then
                cphi = Math.PI / 2
            ElseIf cosdata(1) = 0 And sindata(1) < 0 Then
                cphi = 3 * Math.PI / 2
            ElseIf cosdata(1) > 0 Then
                cphi = Math.Atan(-sindata(1) / cosdata(1))
            ElseIf cosdata(1) < 0 Then
                cphi = Math.Atan(-sindata(1) / cosdata(1)) + Math.PI
            End If
            ' The phase above refers to row index 0. Subtracting comega * tdata(0), reduced modulo
            ' 2π, restates it in terms of the actual time t, so A*cos(ω*t + Φ) can be evaluated
            ' directly on tdata.
            dterm = comega * tdata(0) - Int(comega * tdata(0) / (2 * Math.PI)) * 2 * Math.PI
            cphi = cphi - dterm
            ' Brings the phase back toward the range 0 to 2π with a single addition or subtraction
            ' of 2π.
            If cphi > 2 * Math.PI Then
                cphi = cphi - 2 * Math.PI
            ElseIf cphi < 0 Then
                cphi = cphi + 2 * Math.PI
            End If
        End If
        Return 0
LbErr:
        g_message = "周期変動の分離に問題があります。(set_cycle)"
        Return 1
    End Function
    '傾向変動の計算
    Private Sub cmdTrend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTrend.Click
        ' Runs data loading and the trend fit only, then lists the trend coefficients in the
        ' result grid. The handler exits without any message when stat_makedata returns 1.
        Dim asp As Integer
        Dim rtn As Integer
        'データの整理
        On Error GoTo LbErr
        ' This preset text is what the message box shows when a runtime error jumps straight to
        ' LbErr. The helpers replace it with their own text when they fail.
        g_message = "傾向変動の設定に問題があります。"
        rtn = stat_makedata(4)
        If rtn = 1 Then Exit Sub
        rtn = set_data()
        If rtn = 1 Then GoTo LbErr
        'トレンドの分離
        If chkTrend.Checked = False Then
            g_message = "傾向変動は設定していません。"
            GoTo LbErr
        Else
            rtn = set_trend()
            If rtn = 1 Then GoTo LbErr
        End If
        ' The grid has a header row, tmode + 1 coefficient rows and a formula row. For example,
        ' tmode 2 uses rows 0 to 4, with b0 to b2 in rows 1 to 3 and the formula in row 4.
        g_resgridrow = tmode + 2
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        Dim szvar As String
        szvar = "b0"
        ' Builds the formula label. Tmode 2 gives "b0+b1*t+b2*t^2", and tmode 0 leaves just "b0".
        For asp = 1 To tmode
            If asp = 1 Then
                szvar = szvar & "+b" & "1*t"
            Else
                szvar = szvar & "+b" & Format(asp, "") & "*t^" & Format(asp, "")
            End If
        Next
        g_resgriddata(0, 1) = "推定値"
        For asp = 0 To tmode
            g_resgriddata(asp + 1, 0) = "b" & Format(asp, "")
            g_resgriddata(asp + 1, 1) = tparam(asp)
        Next
        g_resgriddata(tmode + 2, 0) = "書式"
        g_resgriddata(tmode + 2, 1) = szvar
        g_resgridautodecimal = False
        g_resgridcaption = "傾向変動 " & szvar
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.0000")
        Exit Sub
LbErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '振幅変動の計算
    Private Sub cmdAmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAmp.Click
        ' Re-runs the trend fit before the amplitude fit, because the amplitude is fitted to the
        ' detrended residual. It then lists the amplitude coefficients.
        Dim rtn As Integer
        Dim asp As Integer
        Dim var As Integer
        'データの整理
        On Error GoTo LbErr
        g_message = "傾向変動の設定に問題があります。"
        rtn = stat_makedata(4)
        If rtn = 1 Then Exit Sub
        rtn = set_data()
        If rtn = 1 Then GoTo LbErr
        rtn = set_trend()
        If rtn = 1 Then GoTo LbErr
        rtn = set_amp()
        If rtn = 1 Then GoTo LbErr
        Dim szvar As String
        szvar = ""
        ' Polynomial models list amode + 1 coefficients. The exponential model lists two, b0 and
        ' b1. The switched-off case (amode -1) reports that no amplitude is set.
        If amode = 1 Or amode = 2 Then
            var = amode + 1
            g_resgridrow = amode + 2
            szvar = "b0"
            For asp = 1 To amode
                If asp = 1 Then
                    szvar = szvar & "+b" & "1*t"
                Else
                    szvar = szvar & "+b" & Format(asp, "") & "*t^" & Format(asp, "")
                End If
            Next
        ElseIf amode = 5 Then
            var = 2
            g_resgridrow = 3
            szvar = "b0*exp(b1*t)"
        Else
            g_message = "振幅変動は設定していません。"
            GoTo LbErr
        End If
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "推定値"
        For asp = 0 To var - 1
            g_resgriddata(asp + 1, 0) = "b" & Format(asp, "")
            g_resgriddata(asp + 1, 1) = aparam(asp)
        Next
        g_resgriddata(var + 1, 0) = "書式"
        g_resgriddata(var + 1, 1) = szvar
        g_resgridautodecimal = False
        g_resgridcaption = "振幅変動 " & szvar
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.0000")
        Exit Sub
LbErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '最終結果を表示する。
    Private Sub cmdResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResult.Click
        ' Runs the full chain, builds the prediction, and prints each component's formula and the
        ' correlation between observed and predicted values.
        Dim asp As Integer
        Dim rtn As Integer
        Dim strp1 As String
        Dim strp2 As String
        Dim strp3 As String
        On Error GoTo LbErr
        g_message = "周期変動の設定に問題があります。"
        rtn = stat_makedata(4)
        If rtn = 1 Then Exit Sub
        rtn = set_data()
        If rtn = 1 Then GoTo LbErr
        rtn = set_trend()
        If rtn = 1 Then GoTo LbErr
        rtn = set_amp()
        If rtn = 1 Then GoTo LbErr
        rtn = set_cycle()
        If rtn = 1 Then GoTo LbErr
        Dim predata() As Double
        ReDim predata(nrow - 1)
        Dim adata, bdata, csqdata, dsqdata, cddata, aa, ba, csqa, dsqa, gd, corr As Double
        adata = 0
        bdata = 0
        csqdata = 0
        dsqdata = 0
        cddata = 0
        For asp = 0 To nrow - 1
            ' Sums for the Pearson correlation between orgdata and the prediction, computed in the
            ' same single pass that builds the prediction.
            predata(asp) = ptdata(asp) + padata(asp) * pcdata(asp)
            adata = adata + orgdata(asp)
            bdata = bdata + predata(asp)
            csqdata = csqdata + orgdata(asp) ^ 2
            dsqdata = dsqdata + predata(asp) ^ 2
            cddata = cddata + orgdata(asp) * predata(asp)
        Next
        aa = adata / nrow
        ba = bdata / nrow
        csqa = csqdata / nrow - aa ^ 2
        dsqa = dsqdata / nrow - ba ^ 2
        gd = cddata / nrow - aa * ba
        ' When the prediction is constant, for example with all three components off, dsqa is 0
        ' and corr comes out as NaN instead of raising an error.
        corr = gd / (csqa * dsqa) ^ 0.5
        Dim szvar As String
        szvar = "予測形式"
        resprint(szvar)
        szvar = "　傾向変動＋振幅変動×周期変動"
        resprint(szvar)
        szvar = ""
        resprint(szvar)
        szvar = "傾向変動"
        resprint(szvar)
        If chkTrend.Checked = False Then
            szvar = "　設定なし：0"
            resprint(szvar)
        Else
            If cmbTrend.Text = "定数" Then
                szvar = "　定数：" & Format(tparam(0), g_dec)
                resprint(szvar)
            ElseIf cmbTrend.Text = "1次関数" Then
                ' A "+" is added only before a positive term. A negative value brings its own
                ' minus sign from Format, and zero gets no sign. Terms are printed from the
                ' highest power down.
                If tparam(0) > 0 Then
                    strp1 = "+"
                Else
                    strp1 = ""
                End If
                szvar = "　1次関数：" & Format(tparam(1), g_dec) & "*t " & strp1 & Format(tparam(0), g_dec)
                resprint(szvar)
            ElseIf cmbTrend.Text = "2次関数" Then
                If tparam(0) > 0 Then
                    strp1 = "+"
                Else
                    strp1 = ""
                End If
                If tparam(1) > 0 Then
                    strp2 = "+"
                Else
                    strp2 = ""
                End If
                szvar = "　2次関数：" & Format(tparam(2), g_dec) & "*t^2 " & strp2 & Format(tparam(1), g_dec) & "*t " & strp1 & Format(tparam(0), g_dec)
                resprint(szvar)
            End If
        End If
        szvar = "振幅変動"
        resprint(szvar)
        If chkAmp.Checked = False Then
            szvar = "　設定なし：1"
            resprint(szvar)
        Else
            If cmbAmp.Text = "1次関数" Then
                If aparam(0) > 0 Then
                    strp1 = "+"
                Else
                    strp1 = ""
                End If
                szvar = "　1次関数：" & Format(aparam(1), g_dec) & "*t " & strp1 & Format(aparam(0), g_dec)
                resprint(szvar)
            ElseIf cmbAmp.Text = "2次関数" Then
                If aparam(0) > 0 Then
                    strp1 = "+"
                Else
                    strp1 = ""
                End If
                If aparam(1) > 0 Then
                    strp2 = "+"
                Else
                    strp2 = ""
                End If
                szvar = "　2次関数：" & Format(aparam(2), g_dec) & "*t^2 " & strp2 & Format(aparam(1), g_dec) & "*t " & strp1 & Format(aparam(0), g_dec)
                resprint(szvar)
            ElseIf cmbAmp.Text = "指数関数" Then
                szvar = "　指数関数：" & Format(aparam(0), g_dec) & " *exp(" & Format(aparam(1), g_dec) & "*t)"
                resprint(szvar)
            End If
        End If
        szvar = "周期変動"
        resprint(szvar)
        If chkCycle.Checked = False Then
            szvar = "　設定なし：0"
            resprint(szvar)
        Else
            ' The phase is printed with the same sign rule as the coefficients.
            If cphi > 0 Then
                strp1 = "+"
            Else
                strp1 = ""
            End If
            szvar = "　" & Format(camp, g_dec) & " *cos(" & Format(comega, g_dec) & "*t " & strp1 & Format(cphi, g_dec) & ")"
            resprint(szvar)
        End If
        ' When both the amplitude and the cycle are on, their product is printed as one formula.
        ' Each polynomial coefficient is multiplied by camp. For the exponential model only b0 is
        ' scaled, because camp does not change the rate b1.
        If chkAmp.Checked = True And chkCycle.Checked = True Then
            szvar = ""
            resprint(szvar)
            szvar = "振幅変動×周期変動"
            resprint(szvar)
            If cphi > 0 Then
                strp1 = "+"
            Else
                strp1 = ""
            End If
            strp3 = " *cos(" & Format(comega, g_dec) & "*t " & strp1 & Format(cphi, g_dec) & ")"
            If cmbAmp.Text = "1次関数" Then
                If aparam(0) > 0 Then
                    strp1 = "+"
                Else
                    strp1 = ""
                End If
                szvar = "　(" & Format(aparam(1) * camp, g_dec) & "*t " & strp1 & Format(aparam(0) * camp, g_dec) & ")" & strp3
                resprint(szvar)
            ElseIf cmbAmp.Text = "2次関数" Then
                If aparam(0) > 0 Then
                    strp1 = "+"
                Else
                    strp1 = ""
                End If
                If aparam(1) > 0 Then
                    strp2 = "+"
                Else
                    strp2 = ""
                End If
                szvar = "　(" & Format(aparam(2) * camp, g_dec) & "*t^2 " & strp2 & Format(aparam(1) * camp, g_dec) & "*t " & strp1 & Format(aparam(0) * camp, g_dec) & ")" & strp3
                resprint(szvar)
            ElseIf cmbAmp.Text = "指数関数" Then
                szvar = "　" & Format(aparam(0) * camp, g_dec) & " *exp(" & Format(aparam(1), g_dec) & "*t)" & strp3
                resprint(szvar)
            End If
        End If
        szvar = ""
        resprint(szvar)
        ' r and r squared both come from the correlation computed above.
        szvar = "実測・予測　r= " & Format(corr, g_dec) & _
                "  r^2= " & Format(corr ^ 2, g_dec)
        resprint(szvar)
        g_restextcaption = "最終結果"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        Exit Sub
LbErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '予測値を計算する.
    Private Sub cmdPred_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPred.Click
        ' Runs the full chain and lists, for every row, the index, time, observed value, the three
        ' components, the prediction, and the residual (observed - prediction).
        Dim asp As Integer
        Dim rtn As Integer
        On Error GoTo LbErr
        g_message = "予測値の設定に問題があります。"
        rtn = stat_makedata(4)
        If rtn = 1 Then Exit Sub
        rtn = set_data()
        If rtn = 1 Then GoTo LbErr
        rtn = set_trend()
        If rtn = 1 Then GoTo LbErr
        rtn = set_amp()
        If rtn = 1 Then GoTo LbErr
        rtn = set_cycle()
        If rtn = 1 Then GoTo LbErr
        'データを出力する。
        g_resgridcaption = "予測値と残差"
        g_resgridrow = nrow
        g_resgridcol = 7
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "時間"
        g_resgriddata(0, 2) = "実測値"
        g_resgriddata(0, 3) = "傾向変動"
        g_resgriddata(0, 4) = "振幅変動"
        g_resgriddata(0, 5) = "周期変動"
        g_resgriddata(0, 6) = "予測値"
        g_resgriddata(0, 7) = "残差"
        For asp = 0 To nrow - 1
            g_resgriddata(asp + 1, 0) = Format(asp, "")
            g_resgriddata(asp + 1, 1) = tdata(asp)
            g_resgriddata(asp + 1, 2) = orgdata(asp)
            g_resgriddata(asp + 1, 3) = ptdata(asp)
            g_resgriddata(asp + 1, 4) = padata(asp)
            g_resgriddata(asp + 1, 5) = pcdata(asp)
            g_resgriddata(asp + 1, 6) = ptdata(asp) + padata(asp) * pcdata(asp)
            g_resgriddata(asp + 1, 7) = orgdata(asp) - ptdata(asp) - padata(asp) * pcdata(asp)
        Next
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
LbErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    'データ目盛より予測値・残差のグラフを作成する。
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        ' Runs the full chain and plots observed against predicted values over time. It then picks
        ' an x-axis tick step from the number of rows.
        Dim asp As Integer
        Dim rtn As Integer
        On Error GoTo LbErr
        g_message = "グラフの設定に問題があります。"
        rtn = stat_makedata(4)
        If rtn = 1 Then Exit Sub
        rtn = set_data()
        If rtn = 1 Then GoTo LbErr
        rtn = set_trend()
        If rtn = 1 Then GoTo LbErr
        rtn = set_amp()
        If rtn = 1 Then GoTo LbErr
        rtn = set_cycle()
        If rtn = 1 Then GoTo LbErr
        '予測値と残差のプロットデータの作成
        g_resgraphcaption = "予測値と残差"
        g_resgraphrow = nrow
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 0) = "時間"
        g_resgraphdata(0, 1) = "実測値"
        g_resgraphdata(0, 2) = "予測値"
        For asp = 0 To nrow - 1
            g_resgraphdata(asp + 1, 0) = Format(tdata(asp), "")
            g_resgraphdata(asp + 1, 1) = orgdata(asp)
            g_resgraphdata(asp + 1, 2) = ptdata(asp) + padata(asp) * pcdata(asp)
        Next
        g_graphtype = 45
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_point = 0
        ' The tick step, counted in rows, grows in steps with nrow. gs_width(0) converts it to
        ' time units. For example, 300 rows give nint = 50, and with dtime 0.5 that is 25.
        Dim nint As Integer
        If nrow >= 50000 Then
            nint = 10000
        ElseIf nrow >= 20000 Then
            nint = 5000
        ElseIf nrow >= 5000 Then
            nint = 1000
        ElseIf nrow >= 2000 Then
            nint = 500
        ElseIf nrow >= 500 Then
            nint = 100
        ElseIf nrow >= 200 Then
            nint = 50
        ElseIf nrow >= 50 Then
            nint = 10
        ElseIf nrow >= 20 Then
            nint = 5
        Else
            nint = 1
        End If
        gs_width(0) = dtime * nint

        ' The graph is redrawn after gs_width(0) has been assigned.
        g_frmResultGraph.pctGraph.Refresh()

        Exit Sub
LbErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '従来の最小2乗フォームへ移行する
    Private Sub cmdMSquare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMSquare.Click
        ' Replaces any open frmMSquare with a new one, prefilled with a damped-cosine model
        ' expression and its start values and tolerance.
        If Not IsNothing(g_frmMSquare) Then g_frmMSquare.Dispose()
        g_frmMSquare = New frmMSquare
        g_frmMSquare.txtData.Text = "a*exp(-b*var1)*cos(c*var1+d)"
        g_frmMSquare.txtVar1.Text = "0"
        g_frmMSquare.txtVar2.Text = "10"
        g_frmMSquare.rdStart2.Checked = True
        g_frmMSquare.txtError.Text = "0.0001"
    End Sub
    '単純計算ボタン　直交座標　極座標の変換
    Private Sub cmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalc.Click
        ' Converts the horizontal and vertical inputs h and v into the length √(h² + v²) and the
        ' ratio h / √(h² + v²). For example, 3 and 4 give 5 and 0.6.
        Dim hsq As Double
        Dim vsq As Double
        hsq = Val(txtWH.Text)
        vsq = Val(txtWRH.Text)
        txtW.Text = Format((hsq ^ 2 + vsq ^ 2) ^ 0.5, g_dec)
        txtH.Text = Format(hsq / (hsq ^ 2 + vsq ^ 2) ^ 0.5, g_dec)
    End Sub
    'ピリオドグラムを計算する
    Private Sub cmdPGram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPGram.Click
        ' Runs trend and amplitude removal, then set_pgram, and lists the smoothed spectrum with
        ' the period for each index.
        Dim asp As Integer
        Dim rtn As Integer
        On Error GoTo LbErr
        g_message = "ピリオドグラムの設定に問題があります。"
        rtn = stat_makedata(4)
        If rtn = 1 Then Exit Sub
        rtn = set_data()
        If rtn = 1 Then GoTo LbErr
        rtn = set_trend()
        If rtn = 1 Then GoTo LbErr
        rtn = set_amp()
        If rtn = 1 Then GoTo LbErr
        rtn = set_pgram()
        If rtn = 1 Then GoTo LbErr
        g_resgridcaption = "ピリオドグラムデータ"
        g_resgridrow = npgram - 3
        g_resgridcol = 2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "周期(時点)"
        g_resgriddata(0, 2) = "スペクトル"
        ' Only indices 2 to npgram - 2 are listed, which gives npgram - 3 rows. The period column
        ' is 2 * npgram / k rows. For example, npgram 50 and k = 5 give a period of 20 rows.
        For asp = 2 To npgram - 2
            g_resgriddata(asp - 1, 0) = Format(asp, "")
            g_resgriddata(asp - 1, 1) = 2 * npgram / asp
            g_resgriddata(asp - 1, 2) = pgram(asp)
        Next
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 2, "0.000")
        Exit Sub
LbErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    'フーリエ変換を行う.
    Private Sub cmdCycle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCycle.Click
        ' Runs the full chain and shows the fitted cycle's amplitude, angular frequency and phase
        ' in the form A*cos(ω*t+Φ).
        Dim rtn As Integer
        'データの整理
        On Error GoTo LbErr
        g_message = "周期変動の設定に問題があります。"
        rtn = stat_makedata(4)
        If rtn = 1 Then Exit Sub
        rtn = set_data()
        If rtn = 1 Then GoTo LbErr
        rtn = set_trend()
        If rtn = 1 Then GoTo LbErr
        rtn = set_amp()
        If rtn = 1 Then GoTo LbErr
        rtn = set_cycle()
        If rtn = 1 Then GoTo LbErr
        g_resgridcaption = "周期変動結果"
        g_resgridrow = 4
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "予測値"
        g_resgriddata(1, 0) = "振幅:A"
        g_resgriddata(2, 0) = "角振動数:ω"
        g_resgriddata(3, 0) = "位相:Φ"
        g_resgriddata(4, 0) = "書式"
        g_resgriddata(1, 1) = camp
        g_resgriddata(2, 1) = comega
        g_resgriddata(3, 1) = cphi
        g_resgriddata(4, 1) = "A*cos(ω*t+Φ)"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.0000")
        Exit Sub
LbErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
