' Fits a locally weighted multiple regression of data column 0 on the other columns around one or
' more request points, and scores the method by leave-one-out cross-validation. Each button
' handler runs the same chain: stat_makedata(4) fills the shared gs_ data, set_standard derives
' means, covariances and z-scores, a request point is read, get_weight turns standardized
' distances into Gaussian weights, and a weighted least-squares solve gives standardized and raw
' coefficients. The class fields carry each step's output to the next, so the steps must run in
' that order. Option Compare Text makes the record-name and variable-name matches below
' case-insensitive.
Option Compare Text
Public Class frmLocalReg
    ''' <summary>
    ''' Number of request points. get_reqpoint sets it to 1 and get_reqpage sets it to the row count
    ''' of the request page; it sizes weight, mreqy and mreqsy.
    ''' </summary>
    Dim nreqpoint As Integer '要求点数
    ''' <summary>
    ''' Row k is request point k in raw units. Column j holds the value for data column j+1, because
    ''' column 0 of gs_data is the objective variable.
    ''' </summary>
    Dim reqpoint(,) As Double '要求点
    ''' <summary>
    ''' Same layout as reqpoint, with each value turned into a z-score using gs_mean and the square
    ''' root of the covariance diagonal.
    ''' </summary>
    Dim reqspoint(,) As Double '標準化要求点
    ''' <summary>
    ''' Set only by get_reqpage: 1 marks a request row whose cells are all filled and 0 marks a row
    ''' with a blank cell. Rows marked 0 get all-zero weights, no fit and a blank prediction.
    ''' </summary>
    Dim checkreq() As Integer '要求点ページで有効0　要求点個数用
    Dim reqpage As Integer '要求点ページ
    ''' <summary>
    ''' reqord(j) is the request-page column whose header matches gs_varname(j). Index 0 is never
    ''' assigned.
    ''' </summary>
    Dim reqord() As Integer '変数列順序
    ''' <summary>
    ''' Because reqspoint is built with the same means and deviations as the fit, reqy equals
    ''' gs_mean(0) + sqrt(covar(0,0)) * reqsy.
    ''' </summary>
    Dim reqy As Double '要求予測値
    Dim reqsy As Double '要求標準化予測値
    Dim mreqy() As Double '要求予測値多点
    Dim mreqsy() As Double '要求標準化予測値　多点
    ''' <summary>
    ''' weight(k, i) is the Gaussian weight of record i for request point k. It is 1 at zero
    ''' distance and falls toward 0.
    ''' </summary>
    Dim weight(,) As Double 'ウェイト
    ''' <summary>
    ''' Index 0 is the intercept and index j multiplies data column j. set_localregvar overwrites
    ''' it, and so do set_localregmulti (with its last fitted point) and set_LOOCV (with its last
    ''' accepted fold).
    ''' </summary>
    Dim bparam() As Double '回帰係数
    Dim bsparam() As Double '標準化回帰係数
    Dim predict() As Double '予測値
    ''' <summary>
    ''' Z-scores of every gs_data cell, column 0 included. The explanatory columns feed the
    ''' distances and the design matrix, and column 0 is the response of the weighted fit.
    ''' </summary>
    Dim sdata(,) As Double '標準化データ
    ''' <summary>
    ''' Sample covariance matrix of all data columns. The square roots of its diagonal are the
    ''' standard deviations used for every standardization and back-conversion.
    ''' </summary>
    Dim covar(,) As Double '共分散
    Dim pband As Double 'バンド幅
    ''' <summary>
    ''' Sample standard deviation of the distances from a request point to all records. After a
    ''' batch run it holds the value for the last point whose weights were computed.
    ''' </summary>
    Dim distdev As Double '距離の標準偏差
    ''' <summary>
    ''' distdev times each explanatory variable's raw standard deviation, which gives the kernel
    ''' width in raw units for the graphs.
    ''' </summary>
    Dim localdev() As Double '局所空間での標準偏差
    Dim datamin() As Double 'データの最小値
    Dim datamax() As Double '最大値
    ''' <summary>
    ''' Axis start, end, tick step and label spacing for each column, copied from stat_scale in
    ''' set_standard.
    ''' </summary>
    Dim axmin() As Double '数直線の先頭
    Dim axmax() As Double '末尾
    Dim axdiv() As Double '目盛線
    Dim axnd() As Double '字を書く位置
    ''' <summary>
    ''' mcorrel and rmse describe the full-data local fit. lmcorrel and lrmse describe the accepted
    ''' LOOCV folds.
    ''' </summary>
    Dim mcorrel As Double '重相関係数
    Dim rmse As Double 'Root Mean Square Error
    Dim lmcorrel As Double 'ＬＯＯＣＶ重相関係数
    Dim lrmse As Double 'ＬＯＯＣＶ RMSE
    ''' <summary>
    ''' Share of records whose LOOCV fold could be fitted.
    ''' </summary>
    Dim acceptrate As Double '採択率
    ''' <summary>
    ''' LOOCV prediction for each record, in record order. The value -9.99999999 * 10 ^ 99 marks a
    ''' fold whose matrix could not be inverted, and every reader tests against that exact
    ''' expression.
    ''' </summary>
    Dim lpredict() As Double 'LOOCV予測値

    ''' <summary>
    ''' Attaches the form to the analysis MDI window and shows it at once, so creating an instance
    ''' is enough to display it.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、 Windows フォーム デザイナで必要です。
        InitializeComponent()

        MdiParent = Main.g_frmMDIAnalysis
        Show()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    ''' <summary>
    ''' Clears the global reference so g_frmLocalReg no longer points at a disposed form.
    ''' </summary>
    Private Sub frmLocalReg_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        'ダイアログ格納用変数のクリア
        g_frmLocalReg = Nothing
    End Sub

    Private Sub frmLocalReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォーム位置をＭＤI:右上に設定
        Top = 0
        ' Places the form at the top right of the MDI parent, 25 pixels in from its right edge.
        Left = Main.g_frmMDIAnalysis.Width - Width - 25
    End Sub

    ''' <summary>
    ''' Reads the single request point into row 0 of reqpoint and reqspoint, either by copying a
    ''' named record or by parsing comma-separated numbers. Returns 0 on success, or 1 with
    ''' g_message set. It reads sdata, gs_mean and covar, so set_standard must run first.
    ''' </summary>
    Private Function get_reqpoint() As Integer
        On Error GoTo err1
        Dim i, j As Integer
        Dim item() As Double
        Dim spstring, sstring As String
        Dim n, sp As Integer

        '要求点数
        nreqpoint = 1
        ' These ReDims discard any points left by a batch run, leaving one row with one column per
        ' explanatory variable.
        ReDim reqpoint(nreqpoint - 1, gs_varnumber - 2)
        ReDim reqspoint(nreqpoint - 1, gs_varnumber - 2)


        '行または数値指定 
        If rdbReq1.Checked Then 'レコード指定
            n = 0
            For i = 0 To gs_recnumber(0) - 1
                ' Records are scanned in order and the first one whose name matches wins. Under
                ' Option Compare Text the match ignores letter case.
                If gs_recname1(i) = txtRPoint1.Text Then
                    For j = 0 To gs_varnumber - 2
                        reqpoint(0, j) = gs_data(i, j + 1)
                        ' The standardized copy comes straight from sdata, so it uses exactly the
                        ' scaling of the fit.
                        reqspoint(0, j) = sdata(i, j + 1)
                    Next j
                    n = 1
                    Exit For
                End If
            Next i
            ' n serves as a found flag here. No matching record name aborts the run.
            If n = 0 Then
                g_message = "要求点のレコード名が見つかりません。(get_reqpoint)"
                Return 1
            End If
        Else '数値指定の場合
            ReDim item(gs_varnumber - 2)
            spstring = txtRPoint2.Text
            spstring = DelSpace(spstring)
            ' The trailing comma lets the loop treat the last number like the others: "1.5,2"
            ' becomes "1.5,2," and yields 1.5, then 2.
            If SRight(spstring, 1) <> "," Then
                spstring = spstring & ","
            End If
            n = 0
            sp = InStr(1, spstring, ",", vbTextCompare)
            Do While sp > 0
                sstring = SLeft(spstring, sp - 1)
                ' Val takes the leading number and gives 0 for an empty or non-numeric token, so
                ' "1,,2" yields three values with 0 in the middle. item holds gs_varnumber-1
                ' values. One more token raises an index error, which the trap reports with the
                ' generic message.
                item(n) = Val(sstring)
                n = n + 1
                spstring = SRight(spstring, Len(spstring) - sp)
                sp = InStr(1, spstring, ",", vbTextCompare)
            Loop
            ' Exactly one value per explanatory variable is required. With gs_varnumber = 3,
            ' "1.5,2" passes and "1.5" fails.
            If n <> gs_varnumber - 1 Then
                g_message = "要求点の説明変数の数が違います。(get_reqpoint)"
                Return 1
            Else
                For j = 0 To gs_varnumber - 2
                    reqpoint(0, j) = item(j)
                    ' Typed values are standardized with the same formula set_standard applies to
                    ' sdata, so the point and the records share one space.
                    reqspoint(0, j) = (item(j) - gs_mean(j + 1)) / covar(j + 1, j + 1) ^ 0.5
                Next j
            End If
        End If

        Return 0

        'エラー時の処理
err1:
        g_message = "要求点の取得に問題があります。(get_reqpoint)"
        Return 1
    End Function

    ''' <summary>
    ''' Computes Gaussian weights of every record for every request point. It uses Euclidean
    ''' distance in standardized explanatory space, divided by the bandwidth times the spread of
    ''' those distances. Writes weight, distdev and localdev, and needs sdata, covar and reqspoint
    ''' first.
    ''' </summary>
    Private Function get_weight() As Integer
        On Error GoTo err1
        Dim i, j, k As Integer
        Dim b, sd, ave As Double

        ' The bandwidth multiplies distdev in the denominator below. A larger value flattens the
        ' weights and gives distant records more influence.
        pband = Val(txtBand.Text) 'バンド幅の取得
        ReDim weight(nreqpoint - 1, gs_recnumber(0) - 1) 'ウェイトの配列の設定

        ReDim localdev(gs_varnumber - 2) '局所空間での標準偏差

        For k = 0 To nreqpoint - 1
            ' In batch mode an invalid point gets a row of zeros and skips the distance step, so
            ' distdev keeps the previous point's value.
            If rdbReq3.Checked Then '一括処理の場合
                If checkreq(k) = 0 Then '無効な要求点なら
                    For i = 0 To gs_recnumber(0) - 1
                        weight(k, i) = 0 'ウェイトは全部０
                    Next i
                    Continue For '次の点へ
                End If
            End If
            '距離の平均
            Dim distance() As Double
            ReDim distance(gs_recnumber(0) - 1) '距離
            b = 0 '距離の和
            sd = 0 '距離の２乗の和
            For i = 0 To gs_recnumber(0) - 1 '標本全体を回る
                distance(i) = 0 '距離はまず自乗を計算する
                For j = 0 To gs_varnumber - 2 '要求点がある軸方向ごとの行列を回る
                    ' Only explanatory columns count: sdata column j+1 pairs with reqspoint column
                    ' j.
                    distance(i) = distance(i) + (sdata(i, j + 1) - reqspoint(k, j)) ^ 2 '差の２乗を距離の自乗にたす
                Next j
                distance(i) = distance(i) ^ 0.5 '距離を計算
                b = b + distance(i) '距離の和にたす
                sd = sd + distance(i) ^ 2 '自乗を距離の２乗の和にたす
            Next i
            ave = b / gs_recnumber(0) '距離の平均値
            '距離の標準偏差
            distdev = (sd / (gs_recnumber(0) - 1) - ave ^ 2 * gs_recnumber(0) / (gs_recnumber(0) - 1)) ^ 0.5
            'ウェイトの計算　ガウスの関数
            For i = 0 To gs_recnumber(0) - 1 '標本ごとに回る
                ' The weight is exp(-(d/(pband·distdev))²). A record at the request point gets 1,
                ' one at distance pband·distdev gets exp(-1) ≈ 0.368, and one at twice that gets
                ' exp(-4) ≈ 0.018.
                weight(k, i) = Math.Exp(-(distance(i) / pband / distdev) ^ 2) 'ウェイトの計算
            Next i
        Next k

        '局所空間での標準偏差
        For j = 0 To gs_varnumber - 2
            ' Uses the distdev left by the last processed point. With distdev 0.8 and a raw
            ' standard deviation of 2, localdev is 1.6 raw units.
            localdev(j) = distdev * covar(j + 1, j + 1) ^ 0.5
        Next j


        Return 0

        'エラー時の処理
err1:
        g_message = "ウェイトの計算に問題があります。(get_weight)"
        Return 1
    End Function

    ''' <summary>
    ''' Measures predict against the observed column 0. mcorrel is the Pearson correlation of
    ''' predictions with observations, and rmse is the root of the mean squared residual. Needs
    ''' predict from set_predict and covar and gs_mean from set_standard.
    ''' </summary>
    Private Function set_rmse() As Integer
        On Error GoTo err1
        Dim ret As Integer
        Dim i As Integer
        Dim n As Integer
        Dim sum1, sum2, sumxy, avey, varyy, sy, sd2, covxy As Double

        n = gs_recnumber(0)

        '自乗和の計算
        sum1 = 0
        sum2 = 0
        sumxy = 0
        sd2 = 0
        For i = 0 To gs_recnumber(0) - 1
            sum1 = sum1 + predict(i)
            sum2 = sum2 + predict(i) ^ 2
            sumxy = sumxy + predict(i) * gs_data(i, 0)
            sd2 = sd2 + (predict(i) - gs_data(i, 0)) ^ 2
        Next i
        avey = sum1 / n
        ' Sample variance of the predictions, in the same one-pass form used for distdev.
        varyy = (sum2 / (n - 1) - avey ^ 2 * n / (n - 1))
        sy = varyy ^ 0.5

        '重相関係数
        covxy = (sumxy / (n - 1) - gs_mean(0) * avey * n / (n - 1))
        ' Dividing by both standard deviations turns the covariance into a correlation; covar(0,0)
        ' is the observed variance.
        mcorrel = covxy / covar(0, 0) ^ 0.5 / sy

        'Root Mean Square Error
        rmse = (sd2 / n) ^ 0.5

        Return 0

err1:
        ret = 1
        g_message = "rmse等の設定に問題があります。(set_rmse)"
        Return ret
    End Function

    ''' <summary>
    ''' Applies the current bparam to each record's raw explanatory values: predict(i) = bparam(0) +
    ''' Σ bparam(j)·gs_data(i, j). One coefficient set, fitted at the request point, is used for
    ''' every record.
    ''' </summary>
    Private Function set_predict() As Integer
        On Error GoTo err1
        Dim i, j As Integer

        ReDim predict(gs_recnumber(0) - 1)
        For i = 0 To gs_recnumber(0) - 1
            predict(i) = bparam(0)
            For j = 1 To gs_varnumber - 1
                predict(i) = predict(i) + bparam(j) * gs_data(i, j)
            Next j
        Next i

        Return 0
err1:
        g_message = "予測値の設定に問題があります。(set_predict)"
        Return 1
    End Function

    ''' <summary>
    ''' For each record in turn, drops it, re-standardizes the other N-1 records with their own
    ''' means and covariances, and uses the dropped record as the request point. It then fits the
    ''' weighted regression and predicts the dropped record's objective value. Accepted folds feed
    ''' lrmse, lmcorrel and acceptrate; a fold whose matrix cannot be inverted is flagged in
    ''' lpredict and skipped. The pband argument shadows the field.
    ''' </summary>
    Private Function set_LOOCV(ByVal pband As Double) As Integer
        On Error GoTo err1
        Dim i, j, k, l, jj As Integer
        Dim x(,), xx(,), xy(,), xx_inv(,) As Double
        Dim ret As Integer
        Dim xvar(), xsvar(), avec() As Double
        Dim wdata(,), waverage() As Double
        Dim cdata(,) As Double
        Dim dtemp(,) As Double
        Dim wdev(),
        distribute2() As Double
        Dim wsumd, wsumd2, wavgd, wvard As Double
        Dim num, cnt, flag As Integer
        Dim cav As Double
        Dim tpredict(), tobserve() As Double
        Dim tsumxy, tavey, tavex, tvarxx As Double

        ReDim tpredict(gs_recnumber(0) - 1)
        ReDim lpredict(gs_recnumber(0) - 1)
        Dim n As Integer
        ' Each fold fits on one record fewer than the data set.
        n = gs_recnumber(0) - 1 '1個抜いた後のデータ数
        ReDim xvar(gs_varnumber - 2) '説明変数の原値
        ReDim xsvar(gs_varnumber - 2) '説明変数の標準化値
        ReDim wdata(n - 1, gs_varnumber - 1) 'ウェイトで重みをつける前
        ReDim dtemp(n - 1, gs_varnumber - 1) '同じく標準化値
        ReDim waverage(gs_varnumber - 1)
        ReDim cdata(gs_varnumber - 1, gs_varnumber - 1)
        ReDim wdev(n - 1) 'ウェイト
        ReDim distribute2(n - 1) '要求点からの距離
        ReDim tobserve(gs_recnumber(0) - 1) '採択された点の実測値
        num = 0
        For i = 0 To gs_recnumber(0) - 1
            'データを１つ抜いて行く
            flag = 0 '逆行列が得られない場合に1
            cnt = 0 '抜いた後のデータのカウンター
            ' Remaining rows keep their original order. With N = 4 and i = 1, wdata holds records
            ' 0, 2 and 3.
            For j = 0 To gs_recnumber(0) - 1
                If j <> i Then
                    For k = 0 To gs_varnumber - 1
                        wdata(cnt, k) = gs_data(j, k) 'ウェイトをつける前のデータ
                    Next k
                    cnt = cnt + 1
                End If
            Next j
            '平均
            For k = 0 To gs_varnumber - 1
                waverage(k) = 0
                For j = 0 To n - 1
                    waverage(k) = waverage(k) + wdata(j, k)
                Next j
                waverage(k) = waverage(k) / n
            Next k
            '共分散
            For k = 0 To gs_varnumber - 1
                For l = 0 To gs_varnumber - 1
                    cdata(k, l) = 0
                    For j = 0 To n - 1
                        cdata(k, l) = cdata(k, l) + wdata(j, k) * wdata(j, l)
                    Next j
                    ' Sample covariance over the reduced set, in the same one-pass form as
                    ' set_covar.
                    cdata(k, l) = cdata(k, l) / (n - 1) - waverage(k) * waverage(l) * n / (n - 1)
                Next l
            Next k
            '標準化
            For k = 0 To gs_varnumber - 1
                For j = 0 To n - 1
                    ' The fold's scaling comes only from the records it fits on, so the dropped
                    ' record does not shape it.
                    dtemp(j, k) = (wdata(j, k) - waverage(k)) / cdata(k, k) ^ 0.5 '標準化の値
                Next j
            Next k

            '要求点の標準化
            For k = 1 To gs_varnumber - 1
                xvar(k - 1) = gs_data(i, k)
                ' The dropped record is standardized with the reduced set's means and deviations,
                ' so it lies in the same space as dtemp.
                xsvar(k - 1) = (gs_data(i, k) - waverage(k)) / cdata(k, k) ^ 0.5
            Next k

            ReDim wdev(n - 1)
            ' localdev is emptied here and not refilled by this method. It holds zeros until
            ' get_weight runs again.
            ReDim localdev(gs_varnumber - 2)
            ReDim distribute2(n - 1)
            '要求点からの距離
            wsumd = 0
            wsumd2 = 0
            For j = 0 To n - 1
                distribute2(j) = 0
                For k = 0 To gs_varnumber - 2
                    distribute2(j) = distribute2(j) + (dtemp(j, k + 1) - xsvar(k)) ^ 2 '標準化データの偏差自乗
                Next k
                distribute2(j) = distribute2(j) ^ 0.5
                wsumd = wsumd + distribute2(j)
                wsumd2 = wsumd2 + distribute2(j) ^ 2
            Next j
            wavgd = wsumd / n '平均値
            ' Variance of the distances. Its square root plays the part distdev plays in
            ' get_weight.
            wvard = wsumd2 / (n - 1) - wavgd ^ 2 * n / (n - 1) '分散
            For j = 0 To n - 1
                ' Same Gaussian kernel as get_weight, centered on the dropped record.
                wdev(j) = Math.Exp(-(distribute2(j) / pband / wvard ^ 0.5) ^ 2)
            Next j

            '-------------------------------------------------------
            'xyはウェイトをつけたx^t*w*x
            ReDim x(n - 1, gs_varnumber - 1)
            '説明変数の行列
            For k = 0 To gs_varnumber - 1
                For j = 0 To n - 1
                    If k = 0 Then
                        ' The column of ones gives the intercept coefficient.
                        x(j, k) = 1
                    Else
                        x(j, k) = dtemp(j, k)
                    End If
                Next j
            Next k
            'データごとの重みを設定（対角行列にだけウェイトがのる）
            ReDim xx(n - 1, n - 1)
            For k = 0 To n - 1
                For j = 0 To n - 1
                    If j = k Then
                        xx(j, k) = wdev(j)
                    Else
                        xx(j, k) = 0
                    End If
                Next j
            Next k
            ReDim xy(gs_varnumber - 1, gs_varnumber - 1)
            '自乗和 x^t*w*x
            For k = 0 To gs_varnumber - 1 '説明要因の数
                For l = 0 To gs_varnumber - 1
                    xy(k, l) = 0
                    For j = 0 To n - 1 '標本の数
                        For jj = 0 To n - 1 '標本の数
                            ' X^T W X. Only the diagonal terms of xx add anything.
                            xy(k, l) = xy(k, l) + x(j, k) * xx(j, jj) * x(jj, l)
                        Next jj
                    Next j
                Next l
            Next k

            'XX_INV:逆行列
            ReDim xx_inv(gs_varnumber - 1, gs_varnumber - 1)
            'x^t*w*xを正則化する
            ret = mat_inv(xy, gs_varnumber, xx_inv)

            '点を１個減らした場合に逆行列が得られなかったとき
            If ret = 0 Then
                ' A rejected fold leaves num unchanged, so tpredict and tobserve stay packed.
                flag = 1
            Else
                'x^t*w*y
                ReDim avec(n - 1)
                For k = 0 To gs_varnumber - 1
                    avec(k) = 0
                    For j = 0 To n - 1
                        For jj = 0 To n - 1
                            ' X^T W y, with the fold's standardized objective dtemp(,0) as y.
                            avec(k) = avec(k) + x(j, k) * xx(j, jj) * dtemp(jj, 0)
                        Next jj
                    Next j
                Next k

                '標準化偏回帰係数
                ReDim bsparam(gs_varnumber - 1)
                For k = 0 To gs_varnumber - 1
                    bsparam(k) = 0
                    For j = 0 To gs_varnumber - 1
                        ' The weighted least-squares solution (X^T W X)^-1 X^T W y, in
                        ' standardized units.
                        bsparam(k) = bsparam(k) + xx_inv(k, j) * avec(j)
                    Next j
                Next k

                '偏回帰係数
                ReDim bparam(gs_varnumber - 1)
                For k = 1 To gs_varnumber - 1
                    ' Each slope is scaled by sd_y/sd_x. A standardized slope of 0.5 with var y =
                    ' 9 and var x = 4 becomes 0.5·3/2 = 0.75.
                    bparam(k) = bsparam(k) * (cdata(0, 0) / cdata(k, k)) ^ 0.5
                Next k

                '切片
                cav = 0
                For k = 1 To gs_varnumber - 1
                    cav = cav + bparam(k) * waverage(k)
                Next k
                ' Expanding y = m_y + s_y·(b0s + Σ bks·(x_k − m_k)/s_k) gives the intercept m_y +
                ' s_y·b0s − Σ b_k·m_k. With m_y = 10, s_y = 3, b0s = 0.1, b1 = 0.75 and m1 = 4,
                ' that is 10 + 0.3 − 3 = 7.3.
                bparam(0) = waverage(0) + (cdata(0, 0)) ^ 0.5 * bsparam(0) - cav

                ' The prediction uses the dropped record's raw values, which took no part in this
                ' fold's fit.
                tpredict(num) = bparam(0)
                For k = 1 To gs_varnumber - 1
                    tpredict(num) = tpredict(num) + bparam(k) * gs_data(i, k)
                Next k
                tobserve(num) = gs_data(i, 0)
                ' lpredict is indexed by record, while tpredict and tobserve are packed by
                ' accepted-fold count.
                lpredict(i) = tpredict(num)
                num = num + 1
            End If
            If flag = 1 Then
                lpredict(i) = -9.99999999 * 10 ^ 99
            End If
        Next i


        'ここからrmse
        tsumxy = 0
        tavey = 0
        tavex = 0
        cav = 0
        tvarxx = 0
        lrmse = 0
        ' Only accepted folds enter the statistics.
        For i = 0 To num - 1
            tavey = tavey + tpredict(i)
            tvarxx = tvarxx + tpredict(i) ^ 2
            tsumxy = tsumxy + tpredict(i) * tobserve(i)
            lrmse = lrmse + (tpredict(i) - tobserve(i)) ^ 2
            tavex = tavex + tobserve(i)
            cav = cav + tobserve(i) ^ 2
        Next i
        ' With no accepted fold, lrmse gets the sentinel that the display code tests for.
        If num = 0 Then
            lrmse = -9.99999999 * 10 ^ 99
        Else
            lrmse = (lrmse / (num)) ^ 0.5
        End If

        tavey = tavey / num
        tvarxx = (tvarxx / (num - 1) - tavey ^ 2 * num / (num - 1))
        tavex = tavex / num
        cav = (cav / (num - 1) - tavex ^ 2 * num / (num - 1))
        tsumxy = (tsumxy / (num - 1) - tavey * tavex * num / (num - 1))
        ' Pearson correlation of the accepted LOOCV predictions with their observed values. tvarxx
        ' and cav are their sample variances and tsumxy their covariance.
        lmcorrel = tsumxy / tvarxx ^ 0.5 / cav ^ 0.5


        '採択率
        acceptrate = num / (gs_recnumber(0))
        Return 0


        'エラー時の処理
err1:
        g_message = "局所重回帰分析の計算に問題があります。(set_LOOCV)"
        Return 1

    End Function


    ''' <summary>
    ''' Loads batch request points from a grid page. The page number comes from txtReqPage, columns
    ''' are matched to the selected variables by header text, and each data row becomes one request
    ''' point. Rows with a blank cell are kept but marked invalid in checkreq. Needs gs_mean and
    ''' covar from set_standard.
    ''' </summary>
    Private Function get_reqpage() As Integer
        On Error GoTo err1
        Dim i, j, k, r As Integer
        Dim stemp As String

        '指定されたページ
        reqpage = Val(txtReqPage.Text) - 1
        '要求点数
        nreqpoint = g_rownumber(reqpage)
        ReDim checkreq(nreqpoint - 1) '有効な要求点か確認する場合に０をもつ変数
        ReDim reqpoint(nreqpoint, gs_varnumber - 2)
        ReDim reqspoint(nreqpoint, gs_varnumber - 2)
        '指定された列の原データ列に対する設定した変数の位置
        ReDim reqord(gs_varnumber - 1)
        For j = 1 To gs_varnumber - 1
            k = 0
            For r = 1 To g_colnumber(reqpage)
                ' Row 0 of the page holds the headers, and the first column whose header matches
                ' wins. Under Option Compare Text the match ignores letter case.
                If gs_varname(j) = CStr(g_grid(reqpage, 0, r)) Then
                    reqord(j) = r
                    k = 1
                    Exit For
                End If
            Next r
            ' One explanatory variable with no matching column aborts the whole batch; cmdRemark1
            ' warns about this.
            If k = 0 Then
                g_message = "要求点の変数名指定に問題があります。(get_reqpage)"
                Return 1
            End If
        Next j

        '要求点の取得
        For i = 0 To nreqpoint - 1
            checkreq(i) = 1 '有効な要求点で1
            For j = 0 To gs_varnumber - 2
                ' Page row i+1 is read because row 0 is the header row.
                stemp = g_grid(reqpage, i + 1, reqord(j + 1)) '値の文字列
                If stemp <> "" Then
                    ' The cell is converted to Double on assignment. A non-blank, non-numeric cell
                    ' raises an error that the trap reports.
                    reqpoint(i, j) = g_grid(reqpage, i + 1, reqord(j + 1))
                    reqspoint(i, j) = (reqpoint(i, j) - gs_mean(j + 1)) / covar(j + 1, j + 1) ^ 0.5
                Else
                    reqpoint(i, j) = 0
                    reqspoint(i, j) = 0
                    ' One blank cell invalidates the whole point, but the remaining cells are
                    ' still read.
                    checkreq(i) = 0
                End If
            Next j
        Next i

        Return 0
err1:
        g_message = "要求点の一括読み込みに問題があります。(get_reqpage)"
        Return 1

    End Function


    ''' <summary>
    ''' Solves the weighted least-squares fit for request point 0 on the full standardized data,
    ''' converts the coefficients to raw units, and evaluates both forms at the request point. Needs
    ''' set_standard, get_weight (weight row 0) and get_reqpoint first.
    ''' </summary>
    Private Function set_localregvar() As Integer
        On Error GoTo err1
        Dim i, j, k, l As Integer
        Dim x(,), w(,), xtwx(,), xtwx_inv(,), xtwy() As Double
        Dim ret As Integer

        '説明変数の行列xをつくる
        ReDim x(gs_recnumber(0) - 1, gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            For i = 0 To gs_recnumber(0) - 1
                If j = 0 Then
                    x(i, j) = 1
                Else
                    ' Column 0 of ones carries the intercept; the other columns are the
                    ' explanatory z-scores.
                    x(i, j) = sdata(i, j)
                End If
            Next i
        Next j

        'データごとの重みを設定（対角行列にウェイトがのる）
        ReDim w(gs_recnumber(0) - 1, gs_recnumber(0) - 1)
        For j = 0 To gs_recnumber(0) - 1
            For i = 0 To gs_recnumber(0) - 1
                If i = j Then
                    ' Only the diagonal of W holds weights, taken from weight row 0.
                    w(i, j) = weight(0, i)
                Else
                    w(i, j) = 0
                End If
            Next i
        Next j

        'x^t*wx
        ReDim xtwx(gs_varnumber - 1, gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1 '説明要因の数
            For j = 0 To gs_varnumber - 1
                xtwx(i, j) = 0
                For k = 0 To gs_recnumber(0) - 1 '標本の数
                    For l = 0 To gs_recnumber(0) - 1
                        xtwx(i, j) = xtwx(i, j) + x(k, i) * w(k, l) * x(l, j)
                    Next l
                Next k
            Next j
        Next i


        'x^t*wxを正則化する
        ReDim xtwx_inv(gs_varnumber - 1, gs_varnumber - 1)
        ret = mat_inv(xtwx, gs_varnumber, xtwx_inv)
        ' An inversion failure aborts the fit with the error message.
        If ret = 0 Then GoTo err1

        'x^t*wy
        ReDim xtwy(gs_recnumber(0) - 1)
        For i = 0 To gs_varnumber - 1
            xtwy(i) = 0
            For k = 0 To gs_recnumber(0) - 1
                For l = 0 To gs_recnumber(0) - 1
                    ' The response is the standardized objective column sdata(,0).
                    xtwy(i) = xtwy(i) + x(k, i) * w(k, l) * sdata(l, 0)
                Next l
            Next k
        Next i


        '標準化偏回帰係数
        ReDim bsparam(gs_varnumber - 1) '標準化回帰係数
        For i = 0 To gs_varnumber - 1
            bsparam(i) = 0
            For j = 0 To gs_varnumber - 1
                bsparam(i) = bsparam(i) + xtwx_inv(i, j) * xtwy(j)
            Next j
        Next i

        '偏回帰係数
        ReDim bparam(gs_varnumber - 1)
        For i = 1 To gs_varnumber - 1
            ' Slopes go back to raw units by the factor sd_y/sd_x, as in set_LOOCV.
            bparam(i) = bsparam(i) * (covar(0, 0) / covar(i, i)) ^ 0.5
        Next i

        Dim av As Double
        av = 0
        For i = 1 To gs_varnumber - 1
            av = av + bparam(i) * gs_mean(i)
        Next i
        ' The intercept follows from expanding the standardized model; see the matching step in
        ' set_LOOCV.
        bparam(0) = gs_mean(0) + (covar(0, 0)) ^ 0.5 * bsparam(0) - av

        '要求点の表示用予測値
        reqy = bparam(0)
        reqsy = bsparam(0)
        For i = 0 To gs_varnumber - 2
            reqy = reqy + bparam(i + 1) * reqpoint(0, i)
            reqsy = reqsy + bsparam(i + 1) * reqspoint(0, i)
        Next i
        Return 0

err1:
        g_message = "局所重回帰分析の計算に問題があります。(set_localregvar)"
        Return 1
    End Function

    ''' <summary>
    ''' Batch form of set_localregvar. Fits a separate weighted regression for each valid request
    ''' point n, using weight row n, and stores the predictions in mreqy and mreqsy. Skipped rows
    ''' keep 0 in both arrays. One inversion failure abandons the whole batch, and bparam and
    ''' bsparam end with the last fitted point's coefficients.
    ''' </summary>
    Private Function set_localregmulti() As Integer
        On Error GoTo err1
        Dim i, j, k, l, n As Integer
        Dim x(,), w(,), xtwx(,), xtwx_inv(,), xtwy() As Double
        Dim ret As Integer
        Dim av As Double

        ReDim x(gs_recnumber(0) - 1, gs_varnumber - 1) '説明変数の行列
        ReDim w(gs_recnumber(0) - 1, gs_recnumber(0) - 1) '行列
        ReDim xtwx(gs_varnumber - 1, gs_varnumber - 1) '行列
        ReDim xtwx_inv(gs_varnumber - 1, gs_varnumber - 1) '行列
        ReDim xtwy(gs_recnumber(0) - 1) 'ベクトル
        ReDim bsparam(gs_varnumber - 1) '標準化回帰係数
        ReDim bparam(gs_varnumber - 1) '回帰係数
        ReDim mreqy(nreqpoint - 1) '多点予測値
        ReDim mreqsy(nreqpoint - 1) '多点標準化予測値

        For n = 0 To nreqpoint - 1

            '一括処理の場合
            If checkreq(n) = 0 Then Continue For '次の点へ

            '説明変数の行列xをつくる
            For j = 0 To gs_varnumber - 1
                For i = 0 To gs_recnumber(0) - 1
                    If j = 0 Then
                        x(i, j) = 1
                    Else
                        x(i, j) = sdata(i, j)
                    End If
                Next i
            Next j

            'データごとの重みを設定（対角行列にウェイトがのる）
            For j = 0 To gs_recnumber(0) - 1
                For i = 0 To gs_recnumber(0) - 1
                    If i = j Then
                        ' Row n of weight is the only input that differs between request points.
                        w(i, j) = weight(n, i)
                    Else
                        w(i, j) = 0
                    End If
                Next i
            Next j

            'x^t*wx
            For i = 0 To gs_varnumber - 1 '説明要因の数
                For j = 0 To gs_varnumber - 1
                    xtwx(i, j) = 0
                    For k = 0 To gs_recnumber(0) - 1 '標本の数
                        For l = 0 To gs_recnumber(0) - 1
                            xtwx(i, j) = xtwx(i, j) + x(k, i) * w(k, l) * x(l, j)
                        Next l
                    Next k
                Next j
            Next i

            'x^t*wxを正則化する
            ret = mat_inv(xtwx, gs_varnumber, xtwx_inv)
            If ret = 0 Then GoTo err1

            'x^t*wy
            For i = 0 To gs_varnumber - 1
                xtwy(i) = 0
                For k = 0 To gs_recnumber(0) - 1
                    For l = 0 To gs_recnumber(0) - 1
                        xtwy(i) = xtwy(i) + x(k, i) * w(k, l) * sdata(l, 0)
                    Next l
                Next k
            Next i


            '標準化偏回帰係数
            For i = 0 To gs_varnumber - 1
                bsparam(i) = 0
                For j = 0 To gs_varnumber - 1
                    bsparam(i) = bsparam(i) + xtwx_inv(i, j) * xtwy(j)
                Next j
            Next i

            '偏回帰係数
            For i = 1 To gs_varnumber - 1
                bparam(i) = bsparam(i) * (covar(0, 0) / covar(i, i)) ^ 0.5
            Next i

            av = 0
            For i = 1 To gs_varnumber - 1
                av = av + bparam(i) * gs_mean(i)
            Next i
            bparam(0) = gs_mean(0) + (covar(0, 0)) ^ 0.5 * bsparam(0) - av


            '要求点の表示用予測値
            mreqy(n) = bparam(0)
            mreqsy(n) = bsparam(0)
            For i = 0 To gs_varnumber - 2
                mreqy(n) = mreqy(n) + bparam(i + 1) * reqpoint(n, i)
                mreqsy(n) = mreqsy(n) + bsparam(i + 1) * reqspoint(n, i)
            Next i
        Next n
        Return 0

err1:
        g_message = "局所重回帰分析の計算に問題があります。(set_localregmulti)"
        Return 1
    End Function


    ''' <summary>
    ''' Fills the result grid buffer. Each explanatory variable gets a row with its raw and
    ''' standardized coefficients and the request point's raw and standardized values. A final row
    ''' holds the intercepts and the predictions reqy and reqsy.
    ''' </summary>
    Private Function disp_localreg() As Integer
        On Error GoTo err1
        Dim i As Integer

        'グリッド表示データセット
        g_resgridrow = gs_varnumber
        g_resgridcol = 4
        ' The buffer has rows and columns from 0, and row 0 and column 0 hold labels.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 1 To gs_varnumber - 1
            g_resgriddata(i, 0) = gs_varname(i)
        Next
        g_resgriddata(gs_varnumber, 0) = "切片/要求予測値"
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "要求点"
        g_resgriddata(0, 4) = "標準化点"
        For i = 1 To gs_varnumber - 1
            g_resgriddata(i, 1) = Format(bparam(i), "")
            g_resgriddata(i, 2) = Format(bsparam(i), "")
            ' Variable i pairs with reqpoint column i-1.
            g_resgriddata(i, 3) = Format(reqpoint(0, i - 1), "")
            g_resgriddata(i, 4) = Format(reqspoint(0, i - 1), "")
        Next i
        g_resgriddata(gs_varnumber, 1) = Format(bparam(0), "")
        g_resgriddata(gs_varnumber, 2) = Format(bsparam(0), "")
        g_resgriddata(gs_varnumber, 3) = Format(reqy, "")
        g_resgriddata(gs_varnumber, 4) = Format(reqsy, "")
        g_resgridautodecimal = False '自動判別指定をOFF
        g_resgridcaption = "偏回帰係数と要求点" 'タイトル

        '結果のグリッド表示
        If Not IsNothing(g_frmResultGrid) Then
            ' Any previous result window is disposed before a new one is created from the filled
            ' globals.
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 2, "0.0000")
        g_frmResultGrid.set_format(1, 4, g_resgridrow, 4, "0.000")
        g_frmResultGrid.set_format(g_resgridrow, 3, g_resgridrow, 4, "0.000")

        Return 0

err1:
        g_message = "結果のグリッド表示に問題があります。(disp_localreg)"
        Return 1
    End Function

    ''' <summary>
    ''' Builds the batch result table. Each request-page row gets its label, its predicted value and
    ''' the raw cells of every matched variable. Invalid rows get a blank prediction.
    ''' </summary>
    Private Function disp_lregmulti() As Integer
        On Error GoTo err1
        Dim i, j As Integer

        'グリッド表示データセット
        g_resgridrow = nreqpoint
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "予測値"
        For j = 1 To gs_varnumber - 1
            g_resgriddata(0, j + 1) = gs_varname(j)
        Next j
        For i = 0 To nreqpoint - 1
            ' Cells are copied as they appear on the page, blanks included.
            g_resgriddata(i + 1, 0) = g_grid(reqpage, i + 1, 0)
            For j = 1 To gs_varnumber - 1
                g_resgriddata(i + 1, j + 1) = g_grid(reqpage, i + 1, reqord(j))
            Next j
            If checkreq(i) <> 0 Then
                g_resgriddata(i + 1, 1) = mreqy(i)
            Else
                g_resgriddata(i + 1, 1) = ""
            End If
        Next i
        g_resgridautodecimal = False '自動判別指定をOFF
        g_resgridcaption = "要求点と予測値" 'タイトル

        '結果のグリッド表示
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")

        Return 0

err1:
        g_message = "結果のグリッド表示に問題があります。(disp_lregmulti)"
        Return 1
    End Function

    ''' <summary>
    ''' Stores the sample covariance of data columns row and col in covar(row, col). For the values
    ''' 1, 2, 3 paired with themselves: s1 = 6 and s3 = 14, so 14/2 − 2·2·3/2 = 1.
    ''' </summary>
    Private Function set_covar(ByRef row As Integer, ByRef col As Integer) As Integer
        'データのcovarを設定

        On Error GoTo err1
        Dim i As Integer
        Dim n As Integer
        Dim s1, s2, s3, avex, avey As Double

        n = gs_recnumber(0)

        '自乗和の計算
        s1 = 0 : s2 = 0 : s3 = 0
        For i = 0 To n - 1
            s1 = s1 + gs_data(i, row)
            s2 = s2 + gs_data(i, col)
            s3 = s3 + gs_data(i, row) * gs_data(i, col)
        Next i
        avex = s1 / n
        avey = s2 / n
        ' The one-pass form Σxy/(n-1) − mean_x·mean_y·n/(n-1) equals the usual sum of products of
        ' deviations divided by n-1.
        covar(row, col) = (s3 / (n - 1) - avex * avey * n / (n - 1))

        Return 0

err1:
        g_message = "共分散の設定に問題があります。(set_covar)"
        Return 1
    End Function


    '局所重回帰分析実行
    Private Sub cmdLocalReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocalReg.Click
        On Error GoTo err1
        Dim ret As Integer

        ' This preset text is what appears when an error is raised directly in this handler.
        g_message = "処理できません。"

        '変数が２つ以上選択されていない場合
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo err1
        End If

        'データのセット(0:全てを標準化に変更)
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        If rdbReq1.Checked Or rdbReq2.Checked Then '要求点指定の場合
            '要求点の取得
            ret = get_reqpoint()
            If ret = 1 Then GoTo err1

            'ウェイトの計算
            ret = get_weight()
            If ret = 1 Then GoTo err1

            '局所重回帰分析
            ret = set_localregvar()
            If ret = 1 Then GoTo err1

            'データの予測値
            ret = set_predict()
            If ret = 1 Then GoTo err1

            'ＲＭＳＥと重相関係数のセット
            ret = set_rmse()
            If ret = 1 Then GoTo err1

            '結果のグリッド表示
            ret = disp_localreg()
            If ret = 1 Then GoTo err1

        Else '要求点一括指定の場合
            ' If none of the three option buttons is checked, nothing runs and no message appears.
            If rdbReq3.Checked Then

                '要求点の取得
                ret = get_reqpage()
                If ret = 1 Then GoTo err1

                'ウェイトの計算
                ret = get_weight()
                If ret = 1 Then GoTo err1

                '局所重回帰分析
                ret = set_localregmulti()
                If ret = 1 Then GoTo err1

                '結果のグリッド表示
                ret = disp_lregmulti()
                If ret = 1 Then GoTo err1

            End If
        End If
        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' Creates a new settings form and keeps it in g_frmSt_Set.
        g_frmSt_Set = New frmSt_Set 'パラメータ設定フォームを開く
    End Sub


    '1変量,2変量の場合。要求点でのウェイトグラフの描画
    Private Sub cmdWGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdWGraph.Click
        ' Writes the request point's weight function as a formula in raw units into the 2-D or 3-D
        ' function plot form and sets its axis ranges. Works only in single-point mode with two or
        ' three selected variables.
        On Error GoTo err1
        Dim ret As Integer
        Dim funcstring As String

        g_message = "処理できません。"

        '変数が２か３つ選択されていない場合
        If gs_pvarnumber <> 2 And gs_pvarnumber <> 3 Then
            g_message = "このグラフは1変量・2変量回帰用です。変数を２つか３つ選んで下さい。"
            GoTo err1
        End If

        '要求点一括指定の場合
        If rdbReq3.Checked Then
            g_message = "要求点の一括指定では利用できません。"
            GoTo err1
        End If

        'データのセット(0:全てを標準化に変更)
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        '要求点の取得
        ret = get_reqpoint()
        If ret = 1 Then GoTo err1

        'ウェイトの計算
        ret = get_weight()
        If ret = 1 Then GoTo err1

        '局所重回帰分析
        ret = set_localregvar()
        If ret = 1 Then GoTo err1

        If gs_varnumber = 2 Then
            ' (x − point)/sd turns a raw offset into a standardized one, and dividing its square
            ' by (pband·distdev)² reproduces get_weight's exponent. Point 5, sd 2, pband 1 and
            ' distdev 0.8 give exp(-((x-5.000)/2.000)^2/(1.00*0.800)^2). The numbers are rounded
            ' to the shown decimals.
            funcstring = "exp(-((x" & "-" _
                       & Format(reqpoint(0, 0), "0.000") _
                       & ")/" _
                       & Format(covar(1, 1) ^ 0.5, "0.000") _
                       & ")^2/(" _
                       & Format(pband, "0.00") _
                       & "*" _
                       & Format(distdev, "0.000") _
                       & ")^2)"

            '２軸関数描画画面を表示
            If IsNothing(g_frmFunc) Then
                ' An existing plot window is reused, and only its text boxes are overwritten.
                g_frmFunc = New frmFunc
            End If
            g_frmFunc.Focus()
            g_frmFunc.txtMinx.Text = Format(axmin(1), "0.00")
            g_frmFunc.txtMaxx.Text = Format(axmax(1), "0.00")
            g_frmFunc.txtMesx.Text = Format(axdiv(1), "0.00")
            g_frmFunc.txtFunc.Text = funcstring
        ElseIf gs_varnumber = 3 Then
            ' The two squared standardized offsets are summed before dividing, matching the
            ' squared Euclidean distance in get_weight.
            funcstring = "exp(-(((x" & "-" _
                       & Format(reqpoint(0, 0), "0.000") _
                       & ")/" _
                       & Format(covar(1, 1) ^ 0.5, "0.000") _
                       & ")^2+((y" & "-" _
                       & Format(reqpoint(0, 1), "0.000") _
                       & ")/" _
                       & Format(covar(2, 2) ^ 0.5, "0.000") _
                       & ")^2" _
                       & ")/(" _
                       & Format(pband, "0.00") _
                       & "*" _
                       & Format(distdev, "0.000") _
                       & ")^2)"

            '３軸関数描画画面を表示
            If IsNothing(g_frmFunc3D) Then
                g_frmFunc3D = New frmFunc3D
            End If
            g_frmFunc3D.Focus()
            g_frmFunc3D.txtMinx.Text = Format(axmin(1), "0.00")
            g_frmFunc3D.txtMaxx.Text = Format(axmax(1), "0.00")
            g_frmFunc3D.txtMiny.Text = Format(axmin(2), "0.00")
            g_frmFunc3D.txtMaxy.Text = Format(axmax(2), "0.00")
            g_frmFunc3D.txtFunc.Text = funcstring
        End If

        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Derives every per-column statistic from gs_data: min and max, axis scales from stat_scale,
    ''' means in gs_mean, the covariance matrix and the z-scored sdata. Each handler calls it right
    ''' after stat_makedata, because all later steps read these values.
    ''' </summary>
    Private Function set_standard() As Integer
        '標準化変数の作成

        On Error GoTo err1
        Dim i, j As Integer
        Dim sum As Double
        Dim ret As Integer
        Dim n As Integer

        n = gs_recnumber(0)


        'datamin,datamaxを作る
        ReDim datamin(gs_varnumber - 1)
        ReDim datamax(gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            ' Min and max start from row 0 and are then narrowed over all records.
            datamin(j) = gs_data(0, j)
            datamax(j) = gs_data(0, j)
            For i = 0 To gs_recnumber(0) - 1
                If datamin(j) > gs_data(i, j) Then datamin(j) = gs_data(i, j)
                If datamax(j) < gs_data(i, j) Then datamax(j) = gs_data(i, j)
            Next i
        Next j
        'axmin,axmax,axdiv,axndを作る
        ReDim axmin(gs_varnumber - 1)
        ReDim axmax(gs_varnumber - 1)
        ReDim axdiv(gs_varnumber - 1)
        ReDim axnd(gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            ' stat_scale's results are read back from gs_init, gs_end, gs_div and gs_ndiv
            ' immediately after each call.
            ret = stat_scale(datamin(j), datamax(j)) 'グラフ軸を設定する
            If ret = 1 Then GoTo err1 '戻り値１（エラー）の場合
            axmin(j) = gs_init
            axmax(j) = gs_end
            axdiv(j) = gs_div
            axnd(j) = gs_ndiv
        Next j

        '平均の計算
        ReDim gs_mean(gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            sum = 0
            For i = 0 To n - 1
                sum = sum + gs_data(i, j)
            Next i
            gs_mean(j) = sum / n
        Next j

        '共分散の設定
        ReDim covar(gs_varnumber - 1, gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            For i = 0 To gs_varnumber - 1
                ' All ordered pairs are computed, so each off-diagonal value is calculated twice.
                ret = set_covar(j, i)
                If ret = 1 Then GoTo err1 '戻り値１（エラー）の場合
            Next i
        Next j

        'データの標準化
        ReDim sdata(gs_recnumber(0) - 1, gs_varnumber - 1)
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To gs_varnumber - 1
                ' A z-score: with mean 2 and standard deviation 1, the value 3 becomes 1.
                sdata(i, j) = (gs_data(i, j) - gs_mean(j)) / covar(j, j) ^ 0.5
            Next j
        Next i

        Return 0

        'エラー時
err1:
        g_message = "データの標準化に問題があります。(set_standard)"
        Return 1

    End Function


    ''' <summary>
    ''' For one explanatory variable, fits at the request point and passes the scatter data, the
    ''' local line and the kernel settings to the result graph form as graph type 29.
    ''' </summary>
    Private Sub cmdRegGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegGraph.Click
        '1変量散布図

        On Error GoTo err1
        Dim ret As Integer
        Dim i As Integer

        g_message = "処理できません。"

        '変数が２つ選択されていない場合
        If gs_pvarnumber <> 2 Then
            g_message = "このグラフは1変量回帰用です。変数を２つ選んで下さい。"
            GoTo err1
        End If

        '要求点一括指定の場合
        If rdbReq3.Checked Then
            g_message = "要求点の一括指定では利用できません。"
            GoTo err1
        End If

        'データのセット(0:全てを標準化に変更)
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        '要求点の取得
        ret = get_reqpoint()
        If ret = 1 Then GoTo err1

        'ウェイトの計算
        ret = get_weight()
        If ret = 1 Then GoTo err1

        '局所重回帰分析（重回帰と同じ）
        ret = set_localregvar()
        If ret = 1 Then GoTo err1

        '軸データをコピー
        g_resgraphaxisdata.xmin = axmin(1)
        g_resgraphaxisdata.xmax = axmax(1)
        g_resgraphaxisdata.xdiv = axdiv(1)
        g_resgraphaxisdata.xnd = axnd(1)
        g_resgraphaxisdata.ymin = axmin(0)
        g_resgraphaxisdata.ymax = axmax(0)
        g_resgraphaxisdata.ydiv = axdiv(0)
        g_resgraphaxisdata.ynd = axnd(0)

        '表示主タイトル
        g_resgraphcaption = "１変量散布図"
        '回帰グラフタイプ
        g_graphtype = 29
        'グラフ元データ
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        ' Data rows run from 1 to N; row 0 is left empty.
        For i = 1 To g_resgraphrow
            g_resgraphdata(i, 0) = gs_recname1(i - 1) 'レコード名
            g_resgraphdata(i, 1) = gs_data(i - 1, 1) '説明変数
            g_resgraphdata(i, 2) = gs_data(i - 1, 0) '目的変数
        Next i
        ' The Main.g_double slots pass the slope, intercept, request x, predicted y, bandwidth and
        ' localdev(0) to the graph form.
        Main.g_double(0) = bparam(1) '偏回帰係数（傾き）
        Main.g_double(1) = bparam(0) '切片
        Main.g_double(2) = reqpoint(0, 0) '求める点のx座標
        Main.g_double(3) = reqy '求める点のy座標

        Main.g_double(4) = pband 'バンド幅
        Main.g_double(5) = localdev(0) '局所空間での標準偏差

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        '散布図の再描画(ウェイトON/OFF)
        If chkDispWeight.Checked = True Then
            ' The weight flag is set after the graph form exists, and the picture is refreshed
            ' afterwards.
            g_frmResultGraph.dispweight = 1
        Else
            g_frmResultGraph.dispweight = 0
        End If
        g_frmResultGraph.pctGraph.Refresh()

        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Plots predicted against observed values for every record, using the single local model, as
    ''' graph type 30. This handler has no variable-count check.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click
        '実測/予測散布図

        On Error GoTo err1
        Dim ret As Integer
        Dim i As Integer

        g_message = "処理できません。"


        If rdbReq3.Checked Then
            g_message = "要求点の一括指定では利用できません。"
            GoTo err1
        End If

        'データのセット
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        '要求点の取得
        ret = get_reqpoint()
        If ret = 1 Then GoTo err1

        'ウェイトの計算
        ret = get_weight()
        If ret = 1 Then GoTo err1

        '局所重回帰分析（重回帰と同じ）
        ret = set_localregvar()
        If ret = 1 Then GoTo err1

        'データの予測値
        ret = set_predict()
        If ret = 1 Then GoTo err1

        '表示主タイトル
        g_resgraphcaption = "実測/予測散布図"
        '回帰グラフタイプ
        g_graphtype = 30
        'グラフ元データ
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "予測値"
        g_resgraphdata(0, 2) = "実測値"
        For i = 1 To g_resgraphrow
            g_resgraphdata(i, 0) = gs_recname1(i - 1) '未使用
            g_resgraphdata(i, 1) = predict(i - 1) '予測値
            g_resgraphdata(i, 2) = gs_data(i - 1, 0) '実測値
        Next i
        ' Both slots receive reqy here, where cmdLScat sends the sentinel instead.
        Main.g_double(0) = reqy : Main.g_double(1) = reqy

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdAddList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddList.Click
        ' Keeps the typed request values in the list so they can be recalled with cmdSetText.
        lstVar.Items.Add(txtRPoint2.Text)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim k, n As Integer

        On Error GoTo exit1

        k = lstVar.SelectedIndex
        n = lstVar.Items.Count

        ' Deleting an item that is not the last keeps the same index, which now selects the next
        ' item. Deleting the last of several selects the one before it. Deleting the only item
        ' leaves nothing selected. With no selection (k = -1), nothing happens. For example, with
        ' 3 items, deleting index 2 selects index 1.
        If k >= 0 And k < n - 1 Then
            lstVar.Items.RemoveAt(k)
            lstVar.SelectedIndex = k
        ElseIf k > 0 And k = n - 1 Then
            lstVar.Items.RemoveAt(k)
            lstVar.SelectedIndex = k - 1
        ElseIf k = 0 And k = n - 1 Then
            lstVar.Items.RemoveAt(k)
        End If

        Return

exit1:
    End Sub

    Private Sub cmdSetText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetText.Click
        On Error GoTo exit1

        Dim item As String
        item = lstVar.SelectedItem
        ' When nothing is selected the item is Nothing and the text box is left unchanged.
        If Not IsNothing(item) Then
            txtRPoint2.Text = item
        End If
        Return

exit1:
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        lstVar.Items.Clear()
    End Sub

    ''' <summary>
    ''' Shows observed value, predicted value, residual and weight for every row of the current
    ''' page, using the single local model.
    ''' </summary>
    Private Sub cmdPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPredict.Click
        '予測値と残差

        On Error GoTo err1
        Dim ret, i, v As Integer

        g_message = "処理できません。"

        If rdbReq3.Checked Then '一括処理の場合
            g_message = "要求点の一括指定では利用できません。"
            GoTo err1
        End If

        'データのセット
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        '要求点の取得
        ret = get_reqpoint()
        If ret = 1 Then GoTo err1

        'ウェイトの計算
        ret = get_weight()
        If ret = 1 Then GoTo err1

        '局所重回帰分析（重回帰と同じ）
        ret = set_localregvar()
        If ret = 1 Then GoTo err1

        'データの予測値
        ret = set_predict()
        If ret = 1 Then GoTo err1

        'グリッド表示データセット
        g_resgridcaption = "予測値と残差"
        g_resgridrow = g_rownumber(g_currentpage) '行数
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "実測値" : g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差" : g_resgriddata(0, 4) = "ウェイト"
        v = 0
        For i = 0 To g_resgridrow - 1
            ' Selected rows take successive records v. This relies on gs_data holding the records
            ' in the same order as the rows flagged in g_varselect. Unselected rows show only
            ' their label and raw objective cell.
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 0) = gs_recname1(v)
                g_resgriddata(i + 1, 1) = gs_data(v, 0)
                g_resgriddata(i + 1, 2) = predict(v)
                ' The residual is observed minus predicted.
                g_resgriddata(i + 1, 3) = gs_data(v, 0) - predict(v)
                g_resgriddata(i + 1, 4) = weight(0, v)
                v = v + 1
            Else
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
            End If
        Next i

        '結果のグリッド表示
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 4, "0.000")

        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '２変量の場合。要求点での回帰グラフの描画
    Private Sub cmdRegGraph2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRegGraph2.Click

        On Error GoTo err1
        Dim ret As Integer
        Dim i, ii, j, count, n As Integer
        Dim x, y, dy(,), w(,), length, buf As Double
        Dim rx, ry, rdy, rw, rz, rzmax, wscale As Double

        g_message = "処理できません。"

        '変数が３つ選択されていない場合
        If gs_pvarnumber <> 3 Then
            g_message = "このグラフは2変量回帰用です。変数を３つ選んで下さい。"
            GoTo err1
        End If

        '要求点一括指定の場合
        If rdbReq3.Checked Then
            g_message = "要求点の一括指定では利用できません。"
            GoTo err1
        End If

        'データのセット(0:全てを標準化に変更)
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        '要求点の取得
        ret = get_reqpoint()
        If ret = 1 Then GoTo err1

        'ウェイトの計算
        ret = get_weight()
        If ret = 1 Then GoTo err1

        '局所重回帰分析（重回帰と同じ）
        ret = set_localregvar()
        If ret = 1 Then GoTo err1

        '分割数を取得
        n = Val(txtDiv.Text)
        '補間点の回帰面の値の配列を作成
        ReDim dy(n, n)
        '補間点のウェイト面の値の配列を作成
        ReDim w(n, n)

        '3dでは軸データはメイン-ＭframeにコピーされるがＳｃａｔは行わない
        g_axisdata.xmin = axmin(1)
        g_axisdata.ymin = axmin(2)
        g_axisdata.zmin = axmin(0)
        g_axisdata.xmax = axmax(1)
        g_axisdata.ymax = axmax(2)
        g_axisdata.zmax = axmax(0)
        g_axisdata.xdiv = axdiv(1)
        g_axisdata.ydiv = axdiv(2)
        g_axisdata.zdiv = axdiv(0)
        g_axisdata.xnd = axnd(1)
        g_axisdata.ynd = axnd(2)
        g_axisdata.znd = axnd(0)

        '軸データをセット
        rx = axmin(1) : ry = axmax(1) '最小・最大値
        rdy = axmin(2) : rw = axmax(2) '最小・最大値
        rz = axmin(0) : rzmax = axmax(0) 'z軸の最小・最大値
        ' Node spacing. An x range of 0 to 10 with n = 5 gives a step of 2.
        x = (ry - rx) / n : y = (rw - rdy) / n '点と点の間隔

        '補間点の回帰面の値をセット
        For i = 0 To n
            length = rx + (i) * x
            For j = 0 To n
                buf = rdy + (j) * y
                ' The plane is evaluated in raw units straight from bparam.
                dy(i, j) = bparam(0) + bparam(1) * length + bparam(2) * buf
            Next j
        Next i

        'ウェイト面の高さの設定
        wscale = (rzmax - rz) / 3 'ある程度に抑えて
        '補間点でのウェイトの計算
        For i = 0 To n
            length = rx + (i) * x
            For j = 0 To n
                buf = rdy + (j) * y
                Dim xlength, ylength As Double
                ' Dividing raw offsets by localdev (sd·distdev) gives the same exponent as
                ' get_weight, so the surface peaks at rz + wscale over the request point.
                xlength = (length - reqpoint(0, 0)) ^ 2 / localdev(0) ^ 2
                ylength = (buf - reqpoint(0, 1)) ^ 2 / localdev(1) ^ 2
                w(i, j) = rz + wscale * Math.Exp(-(xlength + ylength) / pband ^ 2) 'ガウスの関数
            Next j
        Next i


        'グラフデータの作成
        g_3Dgraphcaption = "２変量散布図" 'グラフタイトル
        g_3Dgraphtype = 12 '回帰直線
        'データ行数(レコード数)+要求点(1)+n*n*回帰面の四角形+n*n*ウェイトの四角形
        g_3Dgraphrow = gs_recnumber(0) + 1 + (n) * (n) * 2
        g_3Dgraphcol = 15
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        For ii = 0 To gs_recnumber(0) - 1 'グラフ上の点
            ' In this layout column 1 is -1 for a point and 4 for a quadrilateral. Column 2 is a
            ' color packed for forecolormode 2, and for a point column 6 is its size.
            g_3Dgraphdata(ii + 1, 1) = -1
            g_3Dgraphdata(ii + 1, 2) = 255
            g_3Dgraphdata(ii + 1, 3) = gs_data(ii, 1) 'X軸
            g_3Dgraphdata(ii + 1, 4) = gs_data(ii, 2) 'Y軸
            g_3Dgraphdata(ii + 1, 5) = gs_data(ii, 0) 'Ｚ軸
            g_3Dgraphdata(ii + 1, 6) = (rzmax - rz) / 60
        Next ii
        g_3Dgraphdata(gs_recnumber(0) + 1, 1) = -1
        g_3Dgraphdata(gs_recnumber(0) + 1, 2) = 255 * 65536
        g_3Dgraphdata(gs_recnumber(0) + 1, 3) = reqpoint(0, 0)
        g_3Dgraphdata(gs_recnumber(0) + 1, 4) = reqpoint(0, 1)
        g_3Dgraphdata(gs_recnumber(0) + 1, 5) = reqy
        g_3Dgraphdata(gs_recnumber(0) + 1, 6) = (rzmax - rz) / 30

        '制御点の取得
        count = gs_recnumber(0) + 2

        '回帰面の上下左右の数値を求める
        For ii = 0 To n - 1
            length = rx + (ii) * x '４角形の軸
            For j = 0 To n - 1
                buf = rdy + (j) * y
                ' The corners go (i,j), (i+1,j), (i+1,j+1), (i,j+1), so each quadrilateral runs
                ' around its cell. Index i+1 reaches n, the last node.
                g_3Dgraphdata(count, 1) = 4
                g_3Dgraphdata(count, 2) = 255 * 256
                '1個目
                g_3Dgraphdata(count, 3) = length
                g_3Dgraphdata(count, 4) = buf
                g_3Dgraphdata(count, 5) = dy(ii, j)
                '2個目
                g_3Dgraphdata(count, 6) = length + x
                g_3Dgraphdata(count, 7) = buf
                g_3Dgraphdata(count, 8) = dy(ii + 1, j)
                '3個目
                g_3Dgraphdata(count, 9) = length + x
                g_3Dgraphdata(count, 10) = buf + y
                g_3Dgraphdata(count, 11) = dy(ii + 1, j + 1)
                '4個目
                g_3Dgraphdata(count, 12) = length
                g_3Dgraphdata(count, 13) = buf + y
                g_3Dgraphdata(count, 14) = dy(ii, j + 1)
                '色の設定
                g_3Dgraphdata(count, 15) = 0.5

                count = count + 1
            Next j
        Next ii


        'ウェイト面の上下左右の数値を求める
        If chkDispWeight.Checked = True Then '表示オプションがONの時
            For ii = 0 To n - 1
                length = rx + (ii) * x '４角形の軸
                For j = 0 To n - 1
                    buf = rdy + (j) * y
                    g_3Dgraphdata(count, 1) = 4
                    g_3Dgraphdata(count, 2) = 255 * 65536 + 255 * 256
                    '1個目
                    g_3Dgraphdata(count, 3) = length
                    g_3Dgraphdata(count, 4) = buf
                    g_3Dgraphdata(count, 5) = w(ii, j)
                    '2個目
                    g_3Dgraphdata(count, 6) = length + x
                    g_3Dgraphdata(count, 7) = buf
                    g_3Dgraphdata(count, 8) = w(ii + 1, j)
                    '3個目
                    g_3Dgraphdata(count, 9) = length + x
                    g_3Dgraphdata(count, 10) = buf + y
                    g_3Dgraphdata(count, 11) = w(ii + 1, j + 1)
                    '4個目
                    g_3Dgraphdata(count, 12) = length
                    g_3Dgraphdata(count, 13) = buf + y
                    g_3Dgraphdata(count, 14) = w(ii, j + 1)
                    '色の設定
                    g_3Dgraphdata(count, 15) = 0.3

                    count = count + 1
                Next j
            Next ii
        End If

        If Not IsNothing(g_frmView3D) Then
            ' The old 3-D view is disposed and a new one is created to show this data.
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        '行列のダイアログに設定をコピー
        g_frmView3D.forecolormode = 2 'RGB値
        g_frmView3D.centermode = 0
        g_frmView3D.graph_dispaxis3d = 1
        g_frmView3D.graph_wframe3d = 0
        g_frmView3D.graph_disprange3d = 0
        g_frmView3D.pctGraph.Refresh()

        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Runs LOOCV at the bandwidth in txtBand and shows RMSE, correlation, R² and acceptance rate
    ''' in one row.
    ''' </summary>
    Private Sub cmdLoocv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoocv.Click
        'LOOCV　（Leave-One-Out Cross Validation）
        'RMSE及び重相関係数

        On Error GoTo err1

        Dim ret As Integer

        g_message = "処理できません。"

        '変数が２つ以上選択されていない場合
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo err1
        End If

        'データのセット(0:全てを標準化に変更)
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        'バンド幅の設定
        pband = Val(txtBand.Text)

        'LOOCV
        ret = set_LOOCV(pband)
        If ret = 1 Then GoTo err1

        'グリッド表示データセット
        g_resgridrow = 1
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        '項目名の設定
        g_resgriddata(0, 1) = "RMSE"
        g_resgriddata(0, 2) = "重相関係数"
        g_resgriddata(0, 3) = "R^2"
        g_resgriddata(0, 4) = "採択率"

        g_resgriddata(1, 1) = Format(lrmse, "")
        g_resgriddata(1, 2) = Format(lmcorrel, "")
        ' R² is the square of the LOOCV correlation.
        g_resgriddata(1, 3) = Format(lmcorrel ^ 2, "")
        g_resgriddata(1, 4) = Format(acceptrate, "0.0%")
        g_resgridautodecimal = False '自動判別指定をOFF
        g_resgridcaption = "RMSEと重相関係数(LOOCV)" 'タイトル

        '結果のグリッド表示
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 3, "0.000")

        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Sweeps the bandwidth and graphs the LOOCV RMSE against it as graph type 7. Each value runs a
    ''' full LOOCV.
    ''' </summary>
    Private Sub cmdPDepend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPDepend.Click
        'バンド幅依存性

        On Error GoTo err1
        Dim i, ret, num As Integer
        ' This local pband shadows the field, so the sweep leaves the field unchanged.
        Dim pband As Double
        Dim p(,) As Double

        g_message = "処理できません。"

        '変数が２つ以上選択されていない場合
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo err1
        End If

        'データのセット(0:全てを標準化に変更)
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        ' With txtMaxp = 3, num = 30 and the bandwidths run 0.1, 0.2, …, 3.0. The Val result is
        ' converted to Integer on assignment.
        num = 10 * Val(txtMaxp.Text)
        ReDim p(num - 1, 1)
        For i = 0 To num - 1
            ' Each bandwidth is computed from the index, so rounding errors do not build up from
            ' one step to the next.
            pband = 0.1 * (i) + 0.1

            'LOOCV
            ret = set_LOOCV(pband)
            If ret = 1 Then GoTo err1

            p(i, 0) = pband : p(i, 1) = lrmse
        Next i

        '結果のグラフグリッドに格納
        g_resgraphrow = num
        g_resgraphcol = 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "RMSE"
        For i = 1 To num
            ' Only every fifth row gets a label: 0.5, 1.0, and so on.
            If i Mod 5 = 0 Then g_resgraphdata(i, 0) = Format(p(i - 1, 0), "0.0")
            ' A run with no accepted folds returns the sentinel RMSE, which is shown as a gap.
            If p(i - 1, 1) = -9.99999999 * 10 ^ 99 Then '大きな負数の場合
                g_resgraphdata(i, 1) = ""
            Else
                g_resgraphdata(i, 1) = Format(p(i - 1, 1), "0.000")
            End If
        Next i

        '結果のグラフグリッドに格納
        g_resgraphcaption = "バンド幅依存性"
        g_graphtype = 7

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Works like cmdPredict but shows the LOOCV predictions; rows whose fold was rejected get
    ''' blank prediction and residual.
    ''' </summary>
    Private Sub cmdLPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLPredict.Click
        '予測値と残差
        'LOOCVを行い
        'その結果を表示

        On Error GoTo err1
        Dim ret, i, v As Integer

        g_message = "処理できません。"

        '変数が２つ以上選択されていない場合
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo err1
        End If

        'データのセット(0:全てを標準化に変更)
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        'バンド幅の設定
        pband = Val(txtBand.Text)

        'LOOCV
        ret = set_LOOCV(pband)
        If ret = 1 Then GoTo err1

        'グリッド表示データセット
        g_resgridrow = g_rownumber(g_currentpage) '行数
        g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "実測値" : g_resgriddata(0, 2) = "LOOCV予測値"
        g_resgriddata(0, 3) = "残差"
        v = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 0) = gs_recname1(v)
                g_resgriddata(i + 1, 1) = gs_data(v, 0)
                If lpredict(v) <> -9.99999999 * 10 ^ 99 Then
                    g_resgriddata(i + 1, 2) = lpredict(v)
                    g_resgriddata(i + 1, 3) = gs_data(v, 0) - lpredict(v)
                Else
                    g_resgriddata(i + 1, 2) = ""
                    g_resgriddata(i + 1, 3) = ""
                End If
                v = v + 1
            Else
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
            End If
        Next i

        g_resgridautodecimal = False '自動判別指定をOFF
        g_resgridcaption = "LOOCV予測値と残差" 'タイトル

        '結果のグリッド表示
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 3, "0.000")

        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Plots LOOCV predictions against observed values for accepted folds only, as graph type 30.
    ''' </summary>
    Private Sub cmdLScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLScat.Click
        'LOOCV実測/予測散布図

        On Error GoTo err1
        Dim ret As Integer
        Dim i, v As Integer

        g_message = "処理できません。"

        '変数が２つ以上選択されていない場合
        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo err1
        End If

        'データのセット
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        'バンド幅の設定
        pband = Val(txtBand.Text)

        'LOOCV
        ret = set_LOOCV(pband)
        If ret = 1 Then GoTo err1

        'グラフ表示データセット
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        g_resgraphdata(0, 1) = "LOOCV予測値" : g_resgraphdata(0, 2) = "実測値"
        v = 0
        For i = 0 To gs_recnumber(0) - 1
            ' Rejected folds are skipped, so the rows stay packed and g_resgraphrow is cut down to
            ' their count afterwards.
            If lpredict(i) <> -9.99999999 * 10 ^ 99 Then
                g_resgraphdata(v + 1, 0) = gs_recname1(i)
                g_resgraphdata(v + 1, 1) = lpredict(i)
                g_resgraphdata(v + 1, 2) = gs_data(i, 0)
                v = v + 1
            End If
        Next i
        g_resgraphrow = v
        ' The sentinel goes into the slots where cmdScat puts reqy.
        Main.g_double(0) = -9.99999999 * 10 ^ 99 : Main.g_double(1) = -9.99999999 * 10 ^ 99

        '結果のグラフグリッドに格納
        g_resgraphcaption = "実測/LOOCV予測散布図"
        g_graphtype = 30

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Builds a one-variable graph holding an observed point for every record plus a LOOCV
    ''' prediction for each accepted fold, all at the record's x value.
    ''' </summary>
    Private Sub cmdLRegGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLRegGraph.Click
        '1変量実測値+LOOCV予測値散布図

        On Error GoTo err1
        Dim ret As Integer
        Dim i, j, num As Integer

        g_message = "処理できません。"

        '変数が２つ選択されていない場合
        If gs_pvarnumber <> 2 Then
            g_message = "変数を２つ選んで下さい。"
            GoTo err1
        End If

        'データのセット
        ret = stat_makedata(4)
        If ret = 1 Then GoTo err1

        '標準化変数の設定
        ret = set_standard()
        If ret = 1 Then GoTo err1

        'バンド幅の設定
        pband = Val(txtBand.Text)

        'LOOCV
        ret = set_LOOCV(pband)
        If ret = 1 Then GoTo err1

        'グラフ表示データセット
        g_resgraphrow = gs_recnumber(0) * 2
        g_resgraphcol = 3
        ' 4N rows are reserved, but at most 2N are filled.
        ReDim g_resgraphdata(g_resgraphrow * 2, g_resgraphcol)

        g_resgraphdata(0, 1) = "実測or予測値" : g_resgraphdata(0, 2) = "x値" : g_resgraphdata(0, 3) = "実測予測値"
        num = 0
        ' Pass 0 adds an observed row for every record, and pass 1 adds a predicted row only for
        ' accepted folds. With N = 10 and one rejected fold, num ends at 19.
        For j = 0 To 1
            For i = 0 To gs_recnumber(0) - 1
                If lpredict(i) <> -9.99999999 * 10 ^ 99 Then
                    g_resgraphdata(num + 1, 0) = gs_recname1(i) 'レコード名
                    g_resgraphdata(num + 1, 2) = gs_data(i, 1)
                    If j = 0 Then
                        g_resgraphdata(num + 1, 1) = "実測値"
                        g_resgraphdata(num + 1, 3) = gs_data(i, 0)
                    Else
                        g_resgraphdata(num + 1, 1) = "予測値"
                        g_resgraphdata(num + 1, 3) = lpredict(i)
                    End If
                    num = num + 1
                ElseIf j = 0 Then
                    g_resgraphdata(num + 1, 0) = gs_recname1(i) 'レコード名
                    g_resgraphdata(num + 1, 2) = gs_data(i, 1)
                    g_resgraphdata(num + 1, 1) = "実測値"
                    g_resgraphdata(num + 1, 3) = gs_data(i, 0)
                    num = num + 1
                End If
            Next i
        Next j

        g_resgraphrow = num
        '結果のグラフグリッドに格納
        g_resgraphcaption = "１変量実測+LOOCV予測散布図"
        g_graphtype = 15

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        ' The regression-line flag is turned off before the picture is refreshed.
        g_frmResultGraph.graph_regline = 0
        g_frmResultGraph.pctGraph.Refresh()

        Exit Sub

err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdRemark1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemark1.Click
        ' Reminds the user that batch mode matches request-page columns by exact variable names.
        MsgBox("一括処理の場合、要求点ページには必ず正確な変数名を付けて下さい。", MsgBoxStyle.Information)
    End Sub

End Class
