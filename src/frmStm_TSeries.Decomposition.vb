' Splits one observed series into trend, amplitude, cyclic and residual components and extends
' them over a forecast span. cmdDecomp_Click checks the inputs and loads the series into rdata
' over dstart..dend, with -9.99999999E+99 marking every other slot. It then calls set_atrend,
' set_etrend, set_amplitude and set_cycle in that order, and each one removes its component from
' rdata in place. The component arrays datrend, damp and dcycle and the length nmax (observed
' count plus forecast horizon) are form fields shared by all of these steps. set_tslregvar
' supplies a locally weighted trend, and disp_r2 scores the fit against the raw data.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports MSForms = System.Windows.Forms
Partial Public Class frmStm_TSeries
	Inherits System.Windows.Forms.Form

    '共分散行列
    '回帰分析の結果(ts_covar=Asb)
    '行列の列数
    '行列の行数
    ''推計時の重回帰分析で求めた予測値

    '目盛の間隔
    '傾向変動
    '傾向変動除去後の数列
    '振幅変動
    '循環変動
    '残差変動
    '残差変動（再設定後）

    '分解期間（初期）
    '分解後の全体の期間

    '移動平均方の基底期間（年）
    '時系列データの初期設定時間間隔（年）
    '重回帰分析の重みづけ

    Private Sub cmdDecomp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDecomp.Click
        Dim i, ret, sel As Integer

        On Error GoTo L1
        ' The generic message is set first, so any runtime error caught by On Error still shows
        ' something meaningful.
        Main.g_message = "処理できません。(cmdDecomp)"
        If chkPlot.Checked Then
            ' This shared flag is stored before any validation runs, so it keeps its value even
            ' when a later step fails.
            Main.g_integer(3) = 0
        Else
            Main.g_integer(3) = 1
        End If
        If Stat.gs_pvarnumber < 1 Or Stat.gs_pvarnumber > 2 Then
            Main.g_message = "変数を１つか２つ選んで下さい。"
            GoTo L1
        End If
        If Val(txtXDiv.Text) <= 0 Then
            Main.g_message = "グラフ表示の目盛り間隔が正しくありません。"
            GoTo L1
        End If
        gdiv = CDbl(txtXDiv.Text)

        sel = set_sel()
        ' A selection result of 3 ends the handler silently, while -1 reports the current message.
        If sel = 3 Then Exit Sub
        If sel = -1 Then GoTo L1

        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo L1
        ret = set_tperiod(0)
        If ret = 1 Then GoTo L1
        rmax = Stat.gs_recnumber(0)
        ret = Stat.stat_setestdata()
        If ret = 1 Then GoTo L1
        emax = Stat.gs_estnumber
        If txtEst.Text <> "" Then
            emax = CInt(Val(txtEst.Text))
        End If
        ' nmax counts observed points plus forecast points. For example, 40 records with an entry
        ' of 8 in txtEst gives 48.
        nmax = rmax + emax
        dstart = 0
        dend = rmax - 1

        ' ReDim(nmax) gives indices 0..nmax. dcycle starts at zero here on each click, and
        ' set_cycle relies on that because it accumulates into dcycle.
        ReDim datrend(nmax)
        ReDim detrend(nmax)
        ReDim damp(nmax)
        ReDim dcycle(nmax)
        ReDim rdata(nmax)
        For i = 0 To nmax - 1
            If i >= dstart And i <= dend Then
                rdata(i) = Stat.gs_data(i, 0)
            Else
                ' Slots outside dstart..dend, which cover the whole forecast span, hold the
                ' sentinel. Every later step tests for or writes back this exact value.
                rdata(i) = -9.99999999E+99
            End If
        Next

        If chkDATrend.Checked Then
            ret = set_atrend(sel, 1)
        Else
            ret = set_atrend(sel, 0)
        End If
        If ret = 1 Then GoTo L1

        If chkDETrend.Checked Then
            ret = set_etrend(1)
        Else
            ret = set_etrend(0)
        End If
        If ret = 1 Then GoTo L1

        ' Snapshot of the residual after both trend steps and before the division by amplitude.
        ' set_rdcycle rebuilds the final residual from this copy. The loop can run to nmax because
        ' the array has nmax+1 elements.
        ReDim prdata(nmax)
        For i = 0 To nmax
            prdata(i) = rdata(i)
        Next

        If chkDCycle.Checked Then
            If chkDAmp.Checked Then
                ret = set_amplitude(1)
                If ret = 1 Then GoTo L1
                ret = set_cycle(1)
                If ret = 1 Then GoTo L1
            Else
                ret = set_amplitude(0)
                If ret = 1 Then GoTo L1
                ret = set_cycle(1)
                If ret = 1 Then GoTo L1
            End If
            ' set_rdcycle is called only when cycles are removed. It replaces the residual with
            ' prdata - damp*dcycle, which puts it back on the pre-division scale.
            ret = set_rdcycle()
            If ret = 1 Then GoTo L1
        Else
            ret = set_amplitude(0)
            If ret = 1 Then GoTo L1
            ret = set_cycle(0)
            If ret = 1 Then GoTo L1
        End If

        ret = disp_r2()
        If ret = 1 Then GoTo L1
        ret = disp_decomp()
        If ret = 1 Then GoTo L1
        Exit Sub
L1:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Fits a separate weighted regression for each time step, observed and forecast, and stores
    ''' the resulting trend value in yreg. Returns 0 on success and 1 with a message on failure.
    ''' </summary>
    Private Function set_tslregvar() As Integer
        Dim ret As Integer
        Dim i, j, k, m, nt As Integer
        Dim sum1, sum2, vs As Double
        Dim xmat(,), wmat(,), xwx(,), xwxinv(,) As Double
        Dim xwy() As Double
        Dim zdata(,) As Double
        Dim tval, tz As Double
        Dim bstd() As Double
        Dim bsum As Double

        On Error GoTo L1
        ret = set_tscovar()
        If ret = 1 Then GoTo L1

        ' Converts each column to z-scores using its mean and the square root of its variance
        ' taken from ts_covar. Column 0 is the dependent series.
        ReDim zdata(ts_recnumber - 1, ts_varnumber - 1)
        For i = 0 To ts_recnumber - 1
            For j = 0 To ts_varnumber - 1
                zdata(i, j) = (ts_data(i, j) - ts_mean(j)) / ts_covar(j, j) ^ 0.5
            Next
        Next

        ReDim yreg(nmax - 1)
        ' Column 1 is standardized using tval = nt + 1, so the code treats that column as a time
        ' index counted from 1. The loop runs past the records to cover emax forecast steps.
        For nt = 0 To ts_recnumber + emax - 1
            tval = nt + 1
            tz = (tval - ts_mean(1)) / ts_covar(1, 1) ^ 0.5
            pband = Val(txtAModel.Text)
            sum1 = 0
            sum2 = 0
            For i = 0 To ts_recnumber - 1
                sum1 = sum1 + Math.Abs(tz - zdata(i, 1))
                sum2 = sum2 + (tz - zdata(i, 1)) ^ 2
            Next
            sum1 = sum1 / ts_recnumber
            ' vs is the sample variance of the absolute distances, computed as (sum2 -
            ' n*mean^2)/(n-1).
            vs = sum2 / (ts_recnumber - 1) - sum1 ^ 2 * ts_recnumber / (ts_recnumber - 1)

            ReDim weight(ts_recnumber - 1)
            For i = 0 To ts_recnumber - 1
                ' Gaussian kernel weight. In VB the ^ operator binds tighter than unary minus, so
                ' the exponent is negative and weights fall in (0,1]. A record at distance 0 gets
                ' weight 1, and one at pband*sqrt(vs) gets exp(-1), about 0.368.
                weight(i) = Math.Exp(-(Math.Abs(tz - zdata(i, 1)) / pband) ^ 2 / vs)
            Next

            ReDim xmat(ts_recnumber - 1, ts_varnumber - 1)
            ReDim wmat(ts_recnumber - 1, ts_recnumber - 1)
            ' The design matrix uses a constant 1 in place of column 0, which is the dependent
            ' series, as the intercept.
            For j = 0 To ts_varnumber - 1
                For i = 0 To ts_recnumber - 1
                    If j = 0 Then
                        xmat(i, j) = 1
                    Else
                        xmat(i, j) = zdata(i, j)
                    End If
                Next
            Next
            For j = 0 To ts_recnumber - 1
                For i = 0 To ts_recnumber - 1
                    If i = j Then
                        wmat(i, j) = weight(i)
                    Else
                        wmat(i, j) = 0
                    End If
                Next
            Next

            ' Builds the weighted normal equations X'WX b = X'Wy with a full diagonal W. The cost
            ' grows with the square of the record count per time step.
            ReDim xwx(ts_varnumber - 1, ts_varnumber - 1)
            For i = 0 To ts_varnumber - 1
                For j = 0 To ts_varnumber - 1
                    xwx(i, j) = 0
                    For k = 0 To ts_recnumber - 1
                        For m = 0 To ts_recnumber - 1
                            xwx(i, j) = xwx(i, j) + xmat(k, i) * wmat(k, m) * xmat(m, j)
                        Next
                    Next
                Next
            Next

            ReDim xwxinv(ts_varnumber - 1, ts_varnumber - 1)
            ' mat_inv reports failure with 0, which is the opposite of this file's 1-means-error
            ' convention.
            ret = Mutil.mat_inv(xwx, ts_varnumber, xwxinv)
            If ret = 0 Then GoTo L1

            ReDim xwy(ts_recnumber - 1)
            For i = 0 To ts_varnumber - 1
                xwy(i) = 0
                For k = 0 To ts_recnumber - 1
                    For m = 0 To ts_recnumber - 1
                        xwy(i) = xwy(i) + xmat(k, i) * wmat(k, m) * zdata(m, 0)
                    Next
                Next
            Next

            ReDim bstd(ts_varnumber - 1)
            For i = 0 To ts_varnumber - 1
                bstd(i) = 0
                For j = 0 To ts_varnumber - 1
                    bstd(i) = bstd(i) + xwxinv(i, j) * xwy(j)
                Next
            Next

            ReDim breg(ts_varnumber - 1)
            For i = 1 To ts_varnumber - 1
                ' Converts standardized slopes back to original units. With sd_y = 10, sd_t = 2
                ' and bstd = 0.5, the slope becomes 0.5*10/2 = 2.5.
                breg(i) = bstd(i) * (ts_covar(0, 0) / ts_covar(i, i)) ^ 0.5
            Next
            bsum = 0
            For i = 1 To ts_varnumber - 1
                bsum = bsum + breg(i) * ts_mean(i)
            Next
            ' The intercept is restored as mean_y + sd_y*bstd(0) minus each slope times its column
            ' mean.
            breg(0) = ts_mean(0) + ts_covar(0, 0) ^ 0.5 * bstd(0) - bsum
            ' Only the intercept and the time slope enter the trend value at this step.
            yreg(dstart + nt) = breg(0) + breg(1) * tval
        Next
        set_tslregvar = 0
        Exit Function
L1:
        Main.g_message = "重回帰分析の計算に問題があります。(set_tslregval)"
        set_tslregvar = 1
    End Function

    ''' <summary>
    ''' Removes the trend chosen by sel from rdata when mode is 1. Mode 0 leaves a zero trend and
    ''' only re-marks slots outside the window. Returns 1 with a message on failure, and that
    ''' message replaces any set by a callee.
    ''' </summary>
    Private Function set_atrend(ByVal sel As Integer, ByVal mode As Integer) As Integer
        Dim i, ret As Integer

        On Error GoTo L1
        If mode = 0 Then
            For i = 0 To nmax - 1
                datrend(i) = 0
                If Not (i >= dstart And i <= dend) Then
                    rdata(i) = -9.99999999E+99
                End If
            Next
            set_atrend = 0
            Exit Function
        End If

        ' sel 0 is the only branch that does not reset dstart and dend to the full observed range.
        If sel = 0 And mode = 1 Then
            ret = set_mmean(0)
            If ret = 1 Then GoTo L1
        ElseIf sel = 8 And mode = 1 Then
            dstart = 0
            dend = rmax - 1
            ret = set_localtsdata()
            If ret = 1 Then GoTo L1
        ElseIf sel >= 1 And mode = 1 Then
            dstart = 0
            dend = rmax - 1
            ret = set_tsdata()
            If ret = 1 Then GoTo L1
        Else
            dstart = 0
            dend = rmax - 1
        End If

        If sel = 1 And mode = 1 Then
            ret = set_tsregvar(0)
            If ret = 1 Then GoTo L1
        ElseIf sel = 2 And mode = 1 Then
            ' For sel 2 the trend is copied directly from Stat.gs_send across the full nmax span.
            ReDim yreg(rmax + emax)
            For i = 0 To nmax - 1
                yreg(i) = Stat.gs_send(i)
            Next
        ElseIf sel = 8 And mode = 1 Then
            ret = set_tslregvar()
            If ret = 1 Then GoTo L1
        End If

        ' The trend is kept from dstart through the forecast span. The residual is updated only
        ' inside the window.
        For i = 0 To nmax - 1
            If i >= dstart Then
                datrend(i) = yreg(i)
            Else
                datrend(i) = -9.99999999E+99
            End If
            If i >= dstart And i <= dend Then
                rdata(i) = rdata(i) - yreg(i)
            Else
                rdata(i) = -9.99999999E+99
            End If
        Next
        set_atrend = 0
        Exit Function
L1:
        Main.g_message = "傾向変動の分離に問題があります。(set_atrend)"
        set_atrend = 1
    End Function

    ''' <summary>
    ''' Mode 1 fits an amplitude curve and divides the residual by it. Mode 0 sets damp to 1 so the
    ''' later damp*dcycle products leave the cycle unchanged.
    ''' </summary>
    Private Function set_amplitude(ByVal mode As Integer) As Integer
        Dim i, ret As Integer

        On Error GoTo L1
        If mode = 0 Then
            For i = 0 To nmax - 1
                damp(i) = 1
            Next
            set_amplitude = 0
            Exit Function
        End If

        ret = set_tsampdata()
        If ret = 1 Then GoTo L1
        ret = set_tsregvar(1)
        If ret = 1 Then GoTo L1

        For i = 0 To nmax - 1
            If i >= dstart Then
                damp(i) = yreg(i)
            Else
                damp(i) = -9.99999999E+99
            End If
            If i >= dstart And i <= dend Then
                ' This is Double division, so a fitted amplitude of 0 gives an infinite or NaN
                ' residual instead of raising an error.
                rdata(i) = rdata(i) / damp(i)
            Else
                rdata(i) = -9.99999999E+99
            End If
        Next
        set_amplitude = 0
        Exit Function
L1:
        Main.g_message = "振幅変動の分離に問題があります。(set_amplitude)"
        set_amplitude = 1
    End Function

    ''' <summary>
    ''' Removes one or more cyclic patterns whose lengths are listed in txtCycle. Mode 0 or an empty
    ''' list yields a zero cycle.
    ''' </summary>
    Private Function set_cycle(ByVal mode As Integer) As Integer
        On Error GoTo L1
        Main.g_message = "周期変動の分離に問題があります。(set_cycle)"
        Dim i, j, k, m, pos As Integer
        Dim acoef(), bcoef() As Double
        Dim nrep, nrest, ncycle As Integer
        Dim strCycle, strItem As String
        Dim cycle(9) As Integer
        Dim avg() As Double
        Dim scycle(nmax - 1) As Double
        Dim cnt() As Integer

        strCycle = txtCycle.Text
        If mode = 0 Or strCycle = "" Then
            For i = 0 To nmax - 1
                If i >= dstart Then
                    dcycle(i) = 0
                Else
                    dcycle(i) = -9.99999999E+99
                End If
            Next
            set_cycle = 0
            Exit Function
        End If

        strCycle = Main.DelSpace(strCycle)
        pos = InStr(1, strCycle, ",", CompareMethod.Text)
        ncycle = 0
        Do While pos > 0
            strItem = Main.SLeft(strCycle, pos - 1)
            ' Each period is converted from years to steps by dividing by tperiod. The 1e-8 nudge
            ' keeps a value such as 1.5/0.5 from rounding down. At most 10 periods fit in the
            ' cycle array.
            cycle(ncycle) = CInt((Val(strItem) + 0.00000001) / tperiod)
            ncycle = ncycle + 1
            strCycle = Main.SRight(strCycle, Len(strCycle) - pos)
            pos = InStr(1, strCycle, ",", CompareMethod.Text)
        Loop
        cycle(ncycle) = CInt(Val(CDbl(strCycle) + 0.00000001) / tperiod)
        ncycle = ncycle + 1

        For i = 0 To ncycle - 1
            ' Each period must be under half the record count. A period of 0 fails at the integer
            ' division below and is reported through L1.
            If cycle(i) >= Stat.gs_recnumber(0) / 2 Then
                Main.g_message = "周期は全期間の1/2までです。(set_season)"
                GoTo L1
            End If
        Next

        For m = 0 To ncycle - 1
            nrep = rmax \ cycle(m)
            nrest = rmax Mod cycle(m)
            ReDim acoef(cycle(m) - 1)
            ReDim bcoef(cycle(m) - 1)
            ReDim avg(cycle(m) - 1)
            ReDim cnt(cycle(m) - 1)
            ' Averages the residual at each phase j over all full repeats and the partial tail,
            ' skipping sentinel slots. With period 4 and 10 points, phase 1 averages indices 1, 5
            ' and 9.
            For i = 0 To nrep - 1
                For j = 0 To cycle(m) - 1
                    If rdata(cycle(m) * i + j) <> -9.99999999E+99 Then
                        avg(j) = avg(j) + rdata(cycle(m) * i + j)
                        cnt(j) = cnt(j) + 1
                    End If
                Next
            Next
            For j = 0 To nrest - 1
                If rdata(cycle(m) * nrep + j) <> -9.99999999E+99 Then
                    avg(j) = avg(j) + rdata(cycle(m) * nrep + j)
                    cnt(j) = cnt(j) + 1
                End If
            Next
            For j = 0 To cycle(m) - 1
                avg(j) = avg(j) / cnt(j)
            Next

            ' Discrete Fourier coefficients of the phase means. Summing all p harmonics below
            ' reproduces avg(i mod p) exactly, so scycle(5) equals avg(1) when p is 4.
            For k = 0 To cycle(m) - 1
                For i = 0 To cycle(m) - 1
                    acoef(k) = acoef(k) + 1 / cycle(m) * avg(i) * Math.Cos(3.14159265358979 * k * 2 * i / cycle(m))
                    bcoef(k) = bcoef(k) + 1 / cycle(m) * avg(i) * Math.Sin(3.14159265358979 * k * 2 * i / cycle(m))
                Next
            Next

            ' Each later period is estimated on the residual left by the earlier ones, and dcycle
            ' sums all of them.
            For i = 0 To rmax - 1
                scycle(i) = 0
                For k = 0 To cycle(m) - 1
                    scycle(i) = scycle(i) + acoef(k) * Math.Cos(3.14159265358979 * k * 2 * i / cycle(m)) + bcoef(k) * Math.Sin(3.14159265358979 * k * 2 * i / cycle(m))
                Next
                If rdata(i) <> -9.99999999E+99 Then
                    rdata(i) = rdata(i) - scycle(i)
                Else
                    rdata(i) = -9.99999999E+99
                End If
                dcycle(i) = dcycle(i) + scycle(i)
            Next

            ' Forecast steps continue the same periodic pattern past rmax.
            For i = 0 To emax - 1
                scycle(rmax + i) = 0
                For k = 0 To cycle(m) - 1
                    scycle(rmax + i) = scycle(rmax + i) + acoef(k) * Math.Cos(3.14159265358979 * k * 2 * (rmax + i) / cycle(m)) + bcoef(k) * Math.Sin(3.14159265358979 * k * 2 * (rmax + i) / cycle(m))
                Next
                dcycle(rmax + i) = dcycle(rmax + i) + scycle(rmax + i)
            Next
        Next

        For i = 0 To nmax - 1
            If i >= dstart And i <= dend Then
                rdata(i) = rdata(i) - damp(i) * dcycle(i)
            Else
                rdata(i) = -9.99999999E+99
            End If
        Next
        set_cycle = 0
        Exit Function
L1:
        set_cycle = 1
    End Function

    Private Function set_rdcycle() As Integer
        On Error GoTo L0
        Main.g_message = "残差の再設定に問題があります。(set_rdcycle)"
        Dim i As Integer

        For i = 0 To nmax - 1
            If i >= dstart And i <= dend Then
                rdata(i) = prdata(i) - damp(i) * dcycle(i)
            Else
                rdata(i) = -9.99999999E+99
            End If
        Next
        set_rdcycle = 0
        Exit Function
L0:
        set_rdcycle = 1
    End Function

    ''' <summary>
    ''' Shows the squared correlation between the data y and the fit f = y - residual, plus the
    ''' root-mean-square residual, both over dstart..dend.
    ''' </summary>
    Private Function disp_r2() As Integer
        Dim i As Integer
        Dim vres, sumy, sumf, sumy2, sumf2, sumyf, meany, meanf As Double
        Dim cnt As Integer
        Dim r2 As Double

        On Error GoTo L0
        cnt = dend - dstart + 1
        vres = 0
        sumy = 0
        sumy2 = 0
        sumf = 0
        sumf2 = 0
        sumyf = 0
        For i = dstart To dend
            vres = vres + rdata(i) ^ 2
            sumy = sumy + Stat.gs_data(i, 0)
            sumy2 = sumy2 + Stat.gs_data(i, 0) ^ 2
            sumf = sumf + Stat.gs_data(i, 0) - rdata(i)
            sumf2 = sumf2 + (Stat.gs_data(i, 0) - rdata(i)) ^ 2
            sumyf = sumyf + Stat.gs_data(i, 0) * (Stat.gs_data(i, 0) - rdata(i))
        Next
        vres = vres / cnt
        meany = sumy / cnt
        meanf = sumf / cnt
        ' r2 is cov(y,f)^2/(var y * var f). A residual of zero everywhere gives f = y and r2 = 1.
        r2 = (sumyf / cnt - meany * meanf) ^ 2 / (sumy2 / cnt - meany ^ 2) / (sumf2 / cnt - meanf ^ 2)
        lblR1.Text = Format(r2, "0.000")
        lblVm1.Text = Format(vres ^ 0.5, "0.00")
        disp_r2 = 0
        Exit Function
L0:
        Main.g_message = "R^2 の計算に問題があります。(disp_r2)"
        disp_r2 = 1
    End Function

End Class
