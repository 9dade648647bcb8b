' Option Compare Text makes string comparisons in this file case-insensitive. The code estimates
' smoothing parameters and produces autocorrelation, partial autocorrelation, periodogram and
' cross-correlation reports for a selected time series. cmdSpector_Click checks the variable count
' and tick spacing, then loads data through set_sel, stat_makedata, set_tperiod and
' stat_setestdata. It sets the shared window fields rmax, emax, nmax, dstart and dend, builds
' rdata, applies the trend, amplitude and cycle steps, and dispatches to rep_acorrel or
' rep_ccorrel. The two smoothing functions scan alpha over ndiv steps and store one mean squared
' error per step in avres. The report functions write the g_resgrid* and g_resgraph* globals,
' recreate the result forms, and return 0 on success or 1 with g_message set.
Option Compare Text

Partial Public Class frmStm_TSeries
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------------
    '       指数平滑法による移動平均
    '       [戻り値]        0:正常終了, 1:異常終了
    '---------------------------------------------------------------------------------
    Private Function param_esmooth() As Integer
        Dim alpha As Double
        Dim k As Integer, i As Integer, m As Integer
        Dim sum As Double
        Dim minres As Integer
        Dim ermax As Double

        '*** エラー設定 ***
        On Error GoTo ErrorHandler

        ' The message is set before any work, so a runtime error caught by On Error returns 1 with
        ' this text still in g_message.
        g_message = "指数平滑法の計算に問題があります。(param_esmooth)"

        ' The scan below uses alpha = k / ndiv for k = 0 to ndiv - 1, so alpha runs from 0.00 to
        ' 0.99 in steps of 0.01 and the value 1.0 is never tried.
        ndiv = 100      'パラメータの分割数
        minres = 6      'データ数

        'データ数が十分かチェック
        If rmax < minres Then
            ' Format(minres, "") renders 6 as "6". The jump keeps this more specific message in
            ' place of the default one.
            g_message = "データの個数は" & Format(minres, "") & "以上必要です。(param_esmooth)"
            GoTo ErrorHandler
        End If

        ' yest covers indexes 0 to nmax - 1, which holds both the observed points and the emax
        ' forecast points.
        ReDim yest(nmax - 1)

        '最終時点の確定データを１次移動平均で埋める
        yest(dstart + 1) = rdata(dstart)
        For i = dstart + 2 To rmax - 1
            yest(i) = yest(i - 1) + alpha * (rdata(i - 1) - yest(i - 1))
        Next

        '予測データを設定
        If emax > 0 Then
            ' The one-step forecast at index rmax uses the last observation, and every later
            ' forecast point copies it, so the forecast is flat; with emax = 3, yest(rmax),
            ' yest(rmax + 1) and yest(rmax + 2) are equal.
            yest(rmax) = yest(rmax - 1) + alpha * (rdata(rmax - 1) - yest(rmax - 1))
            For i = 1 To emax - 1
                yest(rmax + i) = yest(rmax + i - 1)
            Next
        End If

        ' dstart and dend are form-level fields, so any routine that reads them after this call
        ' sees the window shifted by one point and ending at rmax - 1.
        dstart = dstart + 1
        dend = rmax - 1

        ' ReDim without Preserve reinitialises the array, so the alpha scan starts from a zeroed
        ' yest.
        ReDim yest(nmax - 1)
        ' avres(k) receives the mean squared error for alpha = k / ndiv; the caller can compare
        ' entries to pick an alpha.
        ReDim avres(ndiv - 1)
        For k = 0 To ndiv - 1
            alpha = k / ndiv

            '最終時点の確定データを１次移動平均で埋める
            yest(dstart + 1) = rdata(dstart)
            For i = dstart + 2 To rmax - 1
                ' Each estimate moves toward the previous observation by the fraction alpha: with
                ' alpha 0.3, yest(i - 1) 10 and rdata(i - 1) 20, yest(i) = 10 + 0.3 * 10 = 13.
                yest(i) = yest(i - 1) + alpha * (rdata(i - 1) - yest(i - 1))
            Next

            '平均２乗誤差を計算する(予測を除く)。
            ermax = 0.0#
            ' The first points are skipped as warm-up. The divisor below counts the same terms: i
            ' from dstart+4 to rmax-1 is rmax-dstart-4 terms.
            For i = dstart + 4 To rmax - 1
                ermax = ermax + ((rdata(i) - yest(i)) ^ 2)
            Next

            ' With rmax = 6 and dstart shifted from 0 to 1, the loop sums only i = 5, and the
            ' divisor is 6 - 1 - 4 = 1.
            avres(k) = ermax / (rmax - dstart - 4)

        Next
        ' Returning here keeps the normal path from running into the handler below.
        Return 0

        '*** エラー処理 ***
ErrorHandler:
        Return 1

    End Function

    '---------------------------------------------------------------------------------
    '       ブラウンの２重指数平滑法を実行する
    '       [戻り値]        0:正常終了, 1:異常終了
    '---------------------------------------------------------------------------------
    Private Function param_brown() As Integer
        '*** エラー設定 ***
        On Error GoTo ErrorHandler

        ' ndiv is shared with param_esmooth and gives the same alpha grid of 0.00 to 0.99.
        ndiv = 100      'パラメータの分割数

        Dim alpha As Double
        Dim k As Integer, i As Integer
        Dim sum As Double
        Dim y1() As Double
        Dim y2() As Double
        Dim beta() As Double
        Dim adj() As Double
        Dim minres As Integer

        minres = 6      'データ数

        'データ数が十分かチェック
        If rmax < minres Then
            ' Unlike param_esmooth, this path returns directly, so its message has no routine name
            ' appended.
            g_message = "データの個数は" & Format(minres, "") & "以上必要です。"
            Return 1
        End If

        ReDim yest(nmax - 1)
        ReDim avres(ndiv - 1)

        ' y1 holds the single-smoothed series, y2 smooths y1 a second time, beta holds the level
        ' and adj holds the trend.
        ReDim y1(nmax - 1)
        ReDim y2(nmax - 1)
        ReDim beta(nmax - 1)
        ReDim adj(nmax - 1)

        ' yest is re-dimensioned one element longer because the loop writes yest(i + 1) up to
        ' index rmax, and rmax may equal nmax when emax is 0.
        ReDim yest(nmax)

        For k = 0 To ndiv - 1
            alpha = k / ndiv
            ' The loop below starts at i = 1 and reads index i - 1, so these seeds feed it
            ' directly only when dstart is 0.
            y1(dstart) = rdata(dstart)
            y2(dstart) = rdata(dstart)
            beta(dstart) = rdata(dstart)
            adj(dstart) = (rdata(dstart + 1) - rdata(dstart) - (rdata(dstart + 3) - rdata(dstart + 2))) / 2

            '最終時点の確定データを２重指数平滑法で埋める
            For i = 1 To rmax - 1
                ' Brown's double smoothing: with alpha 0.5, y1(i - 1) = y2(i - 1) = 10 and
                ' rdata(i) = 14, y1 = 12 and y2 = 11, the level is 2 * 12 - 11 = 13, the trend is
                ' 0.5 / 0.5 * 1 = 1, and yest(i + 1) = 14. Alpha never reaches 1, so 1 - alpha is
                ' never zero.
                y1(i) = alpha * rdata(i) + (1.0# - alpha) * y1(i - 1)
                y2(i) = alpha * y1(i) + (1.0# - alpha) * y2(i - 1)
                beta(i) = 2 * y1(i) - y2(i)
                adj(i) = alpha / (1.0# - alpha) * (y1(i) - y2(i))
                yest(i + 1) = beta(i) + adj(i)
            Next

            '平均２乗誤差を計算する(予測を除く)。
            sum = 0.0#
            For i = dstart + 4 To rmax - 1
                sum = sum + (rdata(i) - yest(i)) ^ 2
            Next
            ' When k = 0, alpha is 0, so y1 and y2 stay at their seed values and the error
            ' measures a constant estimate.
            avres(k) = sum / (rmax - dstart - 4)
        Next

        Return 0

        '*** エラー処理 ***
ErrorHandler:
        ' Assigning to the function name sets the return value to 1; Exit Function then returns it
        ' with the replacement message.
        param_brown = 1
        g_message = "指数平滑法の計算に問題があります。(param_brown)"
        Exit Function

    End Function

    'データを非線形最小2乗法にジャンプ
    Private Function jump_msquare() As Integer
        '*** エラー設定 ***
        On Error GoTo ErrorHandler

        ' When only one variable is selected, the user is warned here and the handler just returns
        ' 1 without showing a second message.
        If gs_varnumber = 1 Then
            MsgBox("非線形最小2乗法を利用する場合は変数を２つ選ぶ必要があります。", MsgBoxStyle.Exclamation)
            GoTo ErrorHandler
        End If

        ' Disposing the previous instance first means g_frmMSquare only ever refers to the newest
        ' form.
        If Not IsNothing(g_frmMSquare) Then
            g_frmMSquare.Dispose()
        End If
        g_frmMSquare = New frmMSquare()
        Return 0

        '*** エラー処理 ***
ErrorHandler:
        Return 1

    End Function
    ''' <summary>
    ''' Validates the user's selections, prepares the shared data window and rdata, runs the
    ''' adjustment steps in a fixed order, and then runs the chosen analysis; any failure ends in a
    ''' single message box showing g_message.
    ''' </summary>
    Private Sub cmdSpector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpector.Click
        '*** エラー設定 ***
        On Error GoTo ErrorHandler

        '描画オプション（0:描画,1:描画しない)
        If chkPlot.Checked Then
            g_integer(3) = 0
        Else
            g_integer(3) = 1
        End If

        ' Cross-correlation accepts two or three variables, and the other analyses accept one or
        ' two; in both cases the extra variable is the time axis.
        If rdbCCorrel.Checked Then
            '変数選択がされているかチェック
            If gs_pvarnumber < 2 Or gs_pvarnumber > 3 Then
                g_message = "変数を２つか３つ選んで下さい。3つ目は時間軸です。"
                GoTo ErrorHandler
            End If
        Else
            '変数選択がされているかチェック
            If gs_pvarnumber < 1 Or gs_pvarnumber > 2 Then
                g_message = "変数を１つか２つ選んで下さい。2つ目は時間軸です。"
                GoTo ErrorHandler
            End If
        End If
        '目盛り間隔をテキストボックスから取得
        If Val(txtXDiv.Text) <= 0 Then
            g_message = "グラフ表示の目盛り間隔が正しくありません。"
            GoTo ErrorHandler
        End If
        gdiv = CDbl(txtXDiv.Text)

        '対象となるデータを取り込み
        Dim i As Integer, ret As Integer
        Dim flg As Integer
        'データ選択ダイアログの表示
        flg = set_sel()
        ' A result of 3 leaves without any message, and -1 shows the current g_message. flg is
        ' also passed on to set_atrend.
        If flg = 3 Then Exit Sub
        If flg = -1 Then GoTo ErrorHandler

        '基礎統計　データ選択
        ret = stat_makedata(4)
        If ret = 1 Then GoTo ErrorHandler

        '対象となるデータに関する選択をする
        If rdbCCorrel.Checked Then
            ret = set_tperiod(1)
            If ret = 1 Then GoTo ErrorHandler
        Else
            ret = set_tperiod(0)
            If ret = 1 Then GoTo ErrorHandler
        End If
        rmax = gs_recnumber(0)

        ret = stat_setestdata()
        If ret = 1 Then GoTo ErrorHandler
        emax = gs_estnumber

        ' A non-empty forecast box overrides the count from stat_setestdata; text that Val cannot
        ' read gives 0 forecast points.
        If txtEst.Text <> "" Then
            emax = CInt(Val(txtEst.Text))
        End If

        ' For example, 50 observations and 10 forecast points give nmax = 60, dstart = 0 and dend
        ' = 49.
        nmax = rmax + emax
        dstart = 0
        dend = rmax - 1

        ' Cross-correlation reads gs_data directly, so it skips the rdata preparation and the
        ' adjustment steps.
        If rdbCCorrel.Checked Then
            '相関分析にとぶ
            ret = rep_ccorrel()
        Else
            ReDim datrend(nmax)
            ReDim detrend(nmax)
            ReDim damp(nmax)
            ReDim dcycle(nmax)

            ' Positions inside dstart..dend receive column 0 of gs_data, and forecast positions
            ' receive the -9.99999999E+99 marker. Index nmax lies past the loop, so it keeps the
            ' default 0.
            ReDim rdata(nmax)
            For i = 0 To nmax - 1
                If i >= dstart And i <= dend Then
                    rdata(i) = gs_data(i, 0)
                Else
                    rdata(i) = -9.99999999E+99
                End If
            Next

            If chkDATrend.Checked Then
                ret = set_atrend(flg, 1)
            Else
                ret = set_atrend(flg, 0)
            End If
            If ret = 1 Then GoTo ErrorHandler

            If chkDETrend.Checked Then
                ret = set_etrend(1)
            Else
                ret = set_etrend(0)
            End If
            If ret = 1 Then GoTo ErrorHandler

            ' prdata takes a copy of rdata between the trend steps and the amplitude and cycle
            ' steps.
            ReDim prdata(nmax)
            For i = 0 To nmax
                prdata(i) = rdata(i)
            Next

            ' When the cycle box is checked, set_cycle always gets 1, the amplitude flag follows
            ' chkDAmp, and set_rdcycle runs last; otherwise both steps get 0.
            If chkDCycle.Checked Then
                If chkDAmp.Checked Then
                    ret = set_amplitude(1)
                    If ret = 1 Then GoTo ErrorHandler
                    ret = set_cycle(1)
                    If ret = 1 Then GoTo ErrorHandler
                Else
                    ret = set_amplitude(0)
                    If ret = 1 Then GoTo ErrorHandler
                    ret = set_cycle(1)
                    If ret = 1 Then GoTo ErrorHandler
                End If
                ret = set_rdcycle()
                If ret = 1 Then GoTo ErrorHandler
            Else
                ret = set_amplitude(0)
                If ret = 1 Then GoTo ErrorHandler
                ret = set_cycle(0)
                If ret = 1 Then GoTo ErrorHandler
            End If

            ' The mode passed is 0 for autocorrelation only, 1 for partial only, 2 for both and 3
            ' for the periodogram. With neither box checked, the handler shows whatever g_message
            ' currently holds.
            If rdbACorrel.Checked Then
                '自己相関・偏自己相関計算
                If chkACorrel.Checked And Not chkPCorrel.Checked Then
                    ret = rep_acorrel(0)
                ElseIf Not chkACorrel.Checked And chkPCorrel.Checked Then
                    ret = rep_acorrel(1)
                ElseIf chkACorrel.Checked And chkPCorrel.Checked Then
                    ret = rep_acorrel(2)
                Else
                    GoTo ErrorHandler
                End If
            ElseIf rdbPiriod.Checked Then
                ret = rep_acorrel(3)
            ElseIf rdbCCorrel.Checked Then
                '相関分析にとぶ
                ret = rep_ccorrel()
            End If
        End If

        ' All analysis branches share this one check of the returned status.
        If ret = 1 Then GoTo ErrorHandler

        Exit Sub

        '*** エラー処理 ***
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Computes lag correlations of rdata over dstart..dend, builds a smoothed periodogram from
    ''' them, and fills the grid and graph globals according to mode.
    ''' </summary>
    Private Function rep_acorrel(ByVal mode As Integer) As Integer
        '*** エラー設定 ***
        Dim i As Integer, j As Integer, k As Integer
        Dim ret As Integer
        Dim ivec As Integer, ovec As Integer
        Dim dmax As Double, dmin As Double
        Dim wk As Integer
        Dim c0 As Double
        Dim d As Double

        On Error GoTo ErrorHandler

        ' This default message remains when a later check jumps to the handler without setting its
        ' own text.
        g_message = "処理に問題があります。データが少なすぎるかも知れません。(rep_acorrel)"
        '変数の数が1個か2個でなかったらエラー
        If gs_pvarnumber < 1 Or gs_pvarnumber > 2 Then
            g_message = "変数を１つか２つ選んで下さい。"
            GoTo ErrorHandler
        End If

        Dim maxcycle As Integer
        '周期の最大がテキストボックスに設定されていればその値を使い、そうでなければデータ区間から決める
        If txtMaxCycle.Text <> "" Then
            ' The box gives the maximum lag in data points and may not exceed rmax. The default of
            ' dend - dstart - 5 gives 44 when dstart = 0 and dend = 49.
            maxcycle = CInt(Val(txtMaxCycle.Text))
            If maxcycle > rmax Then
                g_message = "周期の大きさは時系列データの区間の範囲内です。"
                GoTo ErrorHandler
            End If
        Else
            maxcycle = dend - dstart - 5
        End If

        Dim acorre() As Double
        Dim parcorre() As Double

        ReDim acorre(maxcycle)
        ReDim parcorre(maxcycle)

        For i = 0 To maxcycle
            Dim xa As Double, xbs As Double
            Dim xa2 As Double, xbs2 As Double, xaxbs As Double
            Dim x1 As Double, x2 As Double, s1 As Double, s2 As Double, cov As Double
            xa = 0.0#
            xbs = 0.0#

            xa2 = 0.0#
            xbs2 = 0.0#
            xaxbs = 0.0#

            ' Lag i pairs rdata(j) with rdata(j + i), giving dend - dstart + 1 - i pairs; with
            ' dstart 0, dend 9 and i 3 there are 7 pairs. The leading and lagged segments each get
            ' their own mean and variance.
            For j = dstart To dend - i
                xa = xa + rdata(j)
                xbs = xbs + rdata(j + i)

                xa2 = xa2 + (rdata(j)) ^ 2
                xbs2 = xbs2 + (rdata(j + i)) ^ 2
                xaxbs = xaxbs + rdata(j) * rdata(j + i)
            Next

            ' Fewer than two pairs cannot give a variance, so this lag ends the routine with
            ' status 1.
            If dend - dstart + 1 - i < 2 Then
                GoTo ErrorHandler
            End If

            x1 = xa / (dend - dstart + 1 - i)
            x2 = xbs / (dend - dstart + 1 - i)

            ' The variances use the population form, the mean of squares minus the squared mean,
            ' and cov uses the matching form.
            s1 = xa2 / (dend - dstart + 1 - i) - (x1 ^ 2)
            s2 = xbs2 / (dend - dstart + 1 - i) - (x2 ^ 2)
            cov = xaxbs / (dend - dstart + 1 - i) - x1 * x2

            '分母が0または極端に小さい正数
            If Math.Abs(s1 * s2) < 1.0E-24 Then
                GoTo ErrorHandler
            End If

            acorre(i) = cov / (s1 * s2) ^ 0.5

        Next

        Dim det As Double
        Dim res As Integer
        Dim amat(,) As Double, inv_amat(,) As Double

        ' For each k, amat is the (k + 1) by (k + 1) Toeplitz matrix with 1 on the diagonal and
        ' acorre(|i - j|) elsewhere; the partial correlation comes from its inverse.
        If mode = 1 Or mode = 2 Then
            For k = 0 To maxcycle
                ReDim amat(k, k)
                ReDim inv_amat(k, k)

                For i = 0 To k
                    For j = 0 To k
                        If i = j Then
                            amat(i, i) = 1.0#
                        ElseIf i > j Then
                            amat(i, j) = acorre(i - j)
                        ElseIf i < j Then
                            amat(i, j) = acorre(j - i)
                        End If
                    Next
                Next

                '行列式が0または限りなく0に近い場合は終わる
                det = mat_det(amat, k + 1)
                ' The loop stops at the first near-singular matrix, so the partial correlations
                ' for the remaining lags stay at 0.
                If Math.Abs(det) < 0.0000001 Then Exit For

                '逆行列を求める
                res = mat_inv(amat, k + 1, inv_amat)
                ' A return value of 0 from mat_inv is treated as failure here.
                If res = 0 Then GoTo ErrorHandler

                If k = 0 Then
                    parcorre(k) = 1.0#
                Else
                    ' With P the inverse, the partial correlation at lag k is -P(0, k) / sqrt(P(k,
                    ' k) * P(0, 0)); lag 0 is fixed at 1.
                    parcorre(k) = -inv_amat(0, k) / ((inv_amat(k, k) * inv_amat(0, 0)) ^ 0.5)
                End If

                '分母が0または限りなく0に近い場合は終わる
                If Math.Abs(inv_amat(k, k) * inv_amat(0, 0)) < 0.000000000001 Then GoTo ErrorHandler

                If Math.Abs(parcorre(k)) > 1.0# Then
                    dmax = parcorre(k)
                    dmin = dmax
                End If

            Next
        End If


        'ピリオドグラム
        Dim cfft() As Double
        Dim rfft() As Double
        ReDim cfft(maxcycle)

        ' The cosine transform cfft(i) = sum over j below maxcycle of 2 * acorre(j) * cos(2π * j *
        ' i / (2 * maxcycle)) is computed for i from 0 to maxcycle - 1; cfft(maxcycle) stays 0.
        For i = 0 To maxcycle - 1
            For j = 0 To maxcycle - 1
                cfft(i) = cfft(i) + 2 * acorre(j) * Math.Cos(6.28318530717958 * j * i / (maxcycle * 2))
            Next
        Next

        ReDim rfft(maxcycle)
        For i = 1 To maxcycle - 1
            ' Hanning weights of 0.25, 0.5 and 0.25 smooth each point with its neighbours. rfft(0)
            ' and rfft(maxcycle) stay 0, and rfft(maxcycle - 1) reads the zero at cfft(maxcycle).
            rfft(i) = 0.25 * cfft(i - 1) + 0.5 * cfft(i) + 0.25 * cfft(i + 1)
        Next

        If mode = 0 Or mode = 1 Or mode = 2 Then
            '自己相関表示、自己・偏己相関表示
            If mode = 0 Then
                g_resgridcaption = "自己相関"
                g_resgridcol = 2
            ElseIf mode = 1 Then
                g_resgridcaption = "偏自己相関"
                g_resgridcol = 2
            ElseIf mode = 2 Then
                g_resgridcaption = "自己・偏自己相関"
                g_resgridcol = 3
            End If

            ' Row 0 of the grid data holds the headers, and rows 1 to maxcycle + 1 hold lags 0 to
            ' maxcycle.
            g_resgridrow = maxcycle + 1

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 0) = "時点差"
            g_resgriddata(0, 1) = "データ数"
            If mode = 0 Then
                g_resgriddata(0, 2) = "自己相関係数"
            ElseIf mode = 1 Then
                g_resgriddata(0, 2) = "偏自己相関係数"
            ElseIf mode = 2 Then
                g_resgriddata(0, 2) = "自己相関係数"
                g_resgriddata(0, 3) = "偏自己相関係数"
            End If

            For i = 0 To g_resgridrow - 1
                ' The lag is shown in time units (lag times tperiod), and the count column shows
                ' rmax - i.
                g_resgriddata(i + 1, 0) = Format(i * tperiod, "")
                g_resgriddata(i + 1, 1) = Format(rmax - i, "")

                If mode = 0 Then
                    g_resgriddata(i + 1, 2) = acorre(i)
                ElseIf mode = 1 Then
                    g_resgriddata(i + 1, 2) = parcorre(i)
                ElseIf mode = 2 Then
                    g_resgriddata(i + 1, 2) = acorre(i)
                    g_resgriddata(i + 1, 3) = parcorre(i)
                End If
            Next

            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid()

            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")

            g_resgraphcaption = g_resgridcaption & "グラフ"
            g_graphtype = 7
            g_resgraphrow = g_resgridrow

            If mode = 0 Then
                g_resgraphcol = 1
            ElseIf mode = 1 Then
                g_resgraphcol = 1
            ElseIf mode = 2 Then
                g_resgraphcol = 2
            End If

            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            g_resgraphdata(0, 1) = g_resgriddata(0, 2)
            If mode = 2 Then
                g_resgraphdata(0, 2) = g_resgriddata(0, 3)
            End If
            For i = 1 To g_resgraphrow
                g_resgraphdata(i, 0) = axplot(g_resgriddata(i, 0))
                g_resgraphdata(i, 1) = g_resgriddata(i, 2)
                If mode = 2 Then
                    g_resgraphdata(i, 2) = g_resgriddata(i, 3)
                End If
            Next
            g_integer(2) = 1

            If Not IsNothing(g_frmResultGraph) Then
                g_frmResultGraph.Dispose()
            End If
            g_frmResultGraph = New frmResultGraph()

        ElseIf mode = 3 Then
            'ピリオドグラムデータ表示

            g_resgridcaption = "ピリオドグラムデータ"
            'グリッドの行決定
            g_resgridrow = maxcycle
            '列数
            g_resgridcol = 3

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            '項目タイトル
            g_resgriddata(0, 1) = "周波数"
            g_resgriddata(0, 2) = "周期"
            g_resgriddata(0, 3) = "スペクトル"

            For i = 0 To g_resgridrow - 1
                g_resgriddata(i + 1, 1) = i / (2 * maxcycle) / tperiod
                ' The first and last rows are left blank. Row i = 1 shows a period but no
                ' spectrum, because a spectrum value is only written when 1 < i < g_resgridrow -
                ' 1.
                If i = 0 Then
                    g_resgriddata(i + 1, 2) = ""
                    g_resgriddata(i + 1, 3) = ""
                ElseIf i = g_resgridrow - 1 Then
                    g_resgriddata(i + 1, 2) = ""
                    g_resgriddata(i + 1, 3) = ""
                Else
                    g_resgriddata(i + 1, 2) = 2 * maxcycle / i * tperiod
                    If i > 1 And i < g_resgridrow - 1 Then
                        g_resgriddata(i + 1, 3) = rfft(i)
                    Else
                        g_resgriddata(i + 1, 3) = ""
                    End If
                End If
            Next

            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid()
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 3, "0.000")

            g_resgraphcaption = "ピリオドグラム"

            '描画タイプ
            g_graphtype = 7
            '描画行列数設定
            g_resgraphrow = g_resgridrow
            g_resgraphcol = 1
            '描画用配列
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

            g_resgraphdata(0, 0) = "周波数"
            g_resgraphdata(0, 1) = "スペクトル"
            For i = 0 To g_resgraphrow - 1
                ' A frequency label is written only where axplot returns non-empty text for the
                ' lag time, and it is formatted to two decimals.
                If axplot(Format(i * tperiod, "")) <> "" Then
                    g_resgraphdata(i + 1, 0) = Format(i / (2 * maxcycle) / tperiod, ".00")
                Else
                    g_resgraphdata(i + 1, 0) = ""
                End If
                If i = 0 Then
                    g_resgraphdata(i + 1, 1) = ""
                ElseIf i = g_resgraphrow - 1 Then
                    g_resgraphdata(i + 1, 1) = ""
                Else
                    If i > 1 And i < g_resgraphrow - 1 Then
                        g_resgraphdata(i + 1, 1) = rfft(i)
                    Else
                        g_resgraphdata(i + 1, 1) = ""
                    End If
                End If

            Next
            g_integer(2) = 1
            If Not IsNothing(g_frmResultGraph) Then
                g_frmResultGraph.Dispose()
            End If
            g_frmResultGraph = New frmResultGraph()

        End If
        Return 0

        '*** エラー処理 ***
ErrorHandler:
        Return 1

    End Function

    '交差相関
    Private Function rep_ccorrel() As Integer
        '*** エラー設定 ***
        On Error GoTo ErrorHandler

        g_message = "処理に問題があります。データが少なすぎるかも知れません。(rep_ccorrel)"

        Dim i As Integer, j As Integer
        Dim maxcycle As Integer
        If txtMaxCycle.Text <> "" Then
            ' Unlike rep_acorrel, the box value here is divided by tperiod, so it is entered in
            ' time units; 12 with tperiod 3 gives 4 lags, and CInt rounds any fraction.
            maxcycle = CInt(Val(txtMaxCycle.Text) / tperiod)
            '周期の大きさは時系列データの区間の範囲内です。
            If maxcycle > rmax Then
                g_message = "周期の大きさは時系列データの区間の範囲内です。"
                GoTo ErrorHandler
            End If
        Else
            ' Both the default value and the lag loops below read gs_data from row 0 to rmax - 1,
            ' whatever the value of dstart.
            maxcycle = dend - dstart - 5
        End If

        Dim adata() As Double, bdata() As Double, dworks() As Double
        Dim xa As Double, xbs As Double
        Dim xa2 As Double, xbs2 As Double
        Dim xaxbs As Double
        Dim x1 As Double, x2 As Double, s1 As Double, s2 As Double, cov As Double

        ' dworks(maxcycle) holds lag 0, dworks(maxcycle + i) holds the positive lags and
        ' dworks(maxcycle - i) holds the negative lags.
        ReDim dworks(2 * maxcycle + 1)

        '時間差が正の時の致相関(a時点が遅れの場合の相関)
        For i = 0 To maxcycle
            xa = 0.0#
            xbs = 0.0#

            xa2 = 0.0#
            xbs2 = 0.0#
            xaxbs = 0.0#

            ' For a positive lag, column 0 at row j is paired with column 1 at row j + i, giving
            ' rmax - i pairs.
            For j = 0 To rmax - 1 - i
                xa = xa + gs_data(j, 0)
                xbs = xbs + gs_data(j + i, 1)

                xa2 = xa2 + (gs_data(j, 0)) ^ 2
                xbs2 = xbs2 + (gs_data(j + i, 1)) ^ 2
                xaxbs = xaxbs + gs_data(j, 0) * gs_data(j + i, 1)
            Next

            ' Only the positive loop checks for fewer than two pairs; the negative loop runs the
            ' same lags 1 to maxcycle, so it relies on this check.
            If rmax - i < 2 Then
                GoTo ErrorHandler
            End If

            x1 = xa / (rmax - i)
            x2 = xbs / (rmax - i)

            s1 = xa2 / (rmax - i) - (x1 ^ 2)
            s2 = xbs2 / (rmax - i) - (x2 ^ 2)
            cov = xaxbs / (rmax - i) - x1 * x2
            ' The threshold here is 1E-12, which is looser than the 1E-24 used in rep_acorrel.
            If Math.Abs(s1 * s2) < 0.000000000001 Then
                GoTo ErrorHandler
            End If

            dworks(maxcycle + i) = cov / ((s1 * s2) ^ 0.5)

        Next

        '時間差が負の時の致相関(b時点が遅れの場合の相関)
        For i = 1 To maxcycle
            xa = 0.0#
            xbs = 0.0#

            xa2 = 0.0#
            xbs2 = 0.0#
            xaxbs = 0.0#

            ' For a negative lag the roles are swapped, and column 1 leads column 0.
            For j = 0 To rmax - 1 - i
                xa = xa + gs_data(j, 1)
                xbs = xbs + gs_data(j + i, 0)

                xa2 = xa2 + (gs_data(j, 1)) ^ 2
                xbs2 = xbs2 + (gs_data(j + i, 0)) ^ 2
                xaxbs = xaxbs + gs_data(j, 1) * gs_data(j + i, 0)
            Next

            x1 = xa / (rmax - i)
            x2 = xbs / (rmax - i)

            s1 = xa2 / (rmax - i) - (x1 ^ 2)
            s2 = xbs2 / (rmax - i) - (x2 ^ 2)
            cov = xaxbs / (rmax - i) - x1 * x2
            If Math.Abs(s1 * s2) < 0.000000000001 Then
                GoTo ErrorHandler
            End If

            dworks(maxcycle - i) = cov / ((s1 * s2) ^ 0.5)
        Next

        g_resgridcaption = gs_varname(0) & "を元にした交差相関"

        ' With maxcycle 3 there are 7 rows, covering lags -3 to 3, and row 0 holds the headers.
        g_resgridrow = 2 * maxcycle + 1
        g_resgridcol = 2

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "時間差"
        g_resgriddata(0, 1) = "データ数"
        g_resgriddata(0, 2) = "交差相関係数"

        For i = 0 To g_resgridrow - 1
            g_resgriddata(i + 1, 0) = Format((i - maxcycle) * tperiod, "")
            ' Each row shows the lag times tperiod and the pair count rmax - |lag|, matching the
            ' divisor used for that lag.
            g_resgriddata(i + 1, 1) = Format(rmax - Math.Abs(i - maxcycle), "")
            g_resgriddata(i + 1, 2) = dworks(i)
        Next

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()

        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")

        ' The graph caption names both variables, with column 0 as the reference series.
        g_resgraphcaption = gs_varname(0) & "を元にした" & gs_varname(1) & "との交差相関"
        g_graphtype = 7
        g_resgraphrow = g_resgridrow
        g_resgraphcol = 1

        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = g_resgriddata(0, 2)
        For i = 1 To g_resgraphrow
            g_resgraphdata(i, 0) = axplot(g_resgriddata(i, 0))
            g_resgraphdata(i, 1) = g_resgriddata(i, 2)
        Next
        g_integer(2) = 1

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph()
        Return 0

        '*** エラー処理 ***
ErrorHandler:
        Return 1

    End Function

End Class
