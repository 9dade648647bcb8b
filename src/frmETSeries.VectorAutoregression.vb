' Fits a vector autoregression by ordinary least squares, one equation per endogenous series, then
' forecasts ahead and scores the fit. Input comes from the shared fields ts_data, ts_varname,
' ts_varnumber and ts_recnumber. The first nvec columns are the endogenous series and the later
' columns are their lags, matched by the name pattern series_lag. Results are left in shared
' fields such as ts_bparamvec, ts_yregvec, ydatavec, ts_evvec, frtvec, frzvec, aicvec and bicvec.
' After fitting, a Wald-type F statistic on the last lag of each series is computed with a
' classical and with a sandwich coefficient covariance, followed by AIC and BIC; the function
' returns 0 on success and 1 on failure.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmETSeries
    Inherits System.Windows.Forms.Form
    '---------------------------------------------------------------------
    ' 時系列解析　　（第6部）　変数選択，パラメーター設定
    '             計算部---------------------------------------------------

    '   時系列データセット

    '   グラフ描画用

    '   自己回帰分析のパラメーター
    '   検定統計量

    '---------------------------------------------------------------------
    Private Function set_tsregvarvec() As Integer
        ' Runtime errors from here on jump to ErrorHandler, which sets g_message and returns 1;
        ' the first mat_inv failure is sent there as well.
        On Error GoTo ErrorHandler
        '   VARの推計
        '--------------------------------------------------------------------
        '   推計期間の初期設定
        estnumber = Val(txtEstNo.Text)
        '   ベクトルの長さの初期設定
        nvec = Stat.gs_varnumber
        '   推計
        Dim tsr As Integer, tsc As Integer, i_vec As Integer, j_vec As Integer '   ループカウンター
        Dim k_vec As Integer, l_vec As Integer, m_vec As Integer
        Dim errorcode As Integer                            '   関数の戻り値
        Dim ts_varavevec() As Double                '   変数の平均値ベクトル
        Dim ts_varvarvec() As Double                '   変数の分散ベクトル
        Dim ts_varvvvec() As Double                '   変数の分散の二乗根ベクトル
        Dim ts_datavec(,) As Double        '   被説明変数ベクトル
        Dim tmpvarname As String                    '   変数の名前
        '----------------------------------------------------
        ReDim ts_varavevec(ts_varnumber - 1)            '   配列の再定義
        ReDim ts_varvarvec(ts_varnumber - 1)
        ReDim ts_varvvvec(ts_varnumber - 1)
        For tsc = 0 To ts_varnumber - 1
            ts_varavevec(tsc) = 0
            ts_varvarvec(tsc) = 0
            For tsr = 0 To ts_recnumber - 1
                ts_varavevec(tsc) = ts_varavevec(tsc) + ts_data(tsr, tsc)
                ts_varvarvec(tsc) = ts_varvarvec(tsc) + ts_data(tsr, tsc) ^ 2
            Next tsr
            ts_varavevec(tsc) = ts_varavevec(tsc) / ts_recnumber
            ' Sample variance by the shortcut sum(x^2)/(n-1) - mean^2*n/(n-1); for 1, 2, 3 that is
            ' 14/2 - 4*3/2 = 1. This needs at least two records to be finite.
            ts_varvarvec(tsc) = ts_varvarvec(tsc) / (ts_recnumber - 1) - ts_varavevec(tsc) ^ 2 * ts_recnumber / (ts_recnumber - 1)
            ts_varvvvec(tsc) = ts_varvarvec(tsc) ^ 0.5
        Next tsc
        '   ラグの数
        Dim ts_tslagidm(,) As Integer       '   ラグ
        ReDim nlagc(nvec - 1)
        ReDim ts_tslagidm(nvec - 1, ts_varnumber - 1)
        ' Lag columns are found by name: for series GDP it looks for GDP_1, GDP_2 and so on among
        ' columns nvec onward, stores the column index for lag j at ts_tslagidm(i, j-1), and
        ' counts matches in nlagc.
        For i_vec = 0 To nvec - 1       '   ベクトルの長さについて
            nlagc(i_vec) = 0
            For j_vec = 1 To ts_varnumber - 1
                tmpvarname = ts_varname(i_vec) & "_" & VB.Format(j_vec)
                For k_vec = nvec To ts_varnumber - 1
                    If tmpvarname = ts_varname(k_vec) Then
                        ts_tslagidm(i_vec, j_vec - 1) = k_vec
                        nlagc(i_vec) = nlagc(i_vec) + 1
                        Exit For
                    End If
                Next k_vec
            Next j_vec
            ' A series with no lag column cannot be regressed on its own past, so estimation stops
            ' with code 1; the message asks for the lagless series to be chosen first, the column
            ' order assumed above.
            If nlagc(i_vec) = 0 Then
                g_message = "ラグ選択に問題があります。ラグのない変数を最初に選びます。"
                Return 1
            End If
        Next i_vec
        '   ベクトルの説明変数ベクトルの変数の数
        ts_varnumbervec = ts_varnumber - nvec + 1
        ' Rows past ts_recnumber hold forecast regressors and forecasts, filled later. Column c of
        ' ts_datavec maps to ts_data column c+nvec-1, and column 0 is the constant.
        ReDim ts_datavec(ts_recnumber + estnumber - 1, ts_varnumbervec - 1)
        ReDim ydatavec(nvec - 1, ts_recnumber + estnumber - 1)
        For tsr = 0 To ts_recnumber - 1
            For i_vec = 0 To nvec - 1
                ydatavec(i_vec, tsr) = ts_data(tsr, i_vec)
            Next i_vec
            ts_datavec(tsr, 0) = 1
        Next tsr
        ' The constant is also set on the forecast rows, so forecasts include the intercept.
        For tsr = 0 To ts_recnumber + estnumber - 1
            ts_datavec(tsr, 0) = 1      '   定数項に対応
        Next tsr
        For tsc = nvec To ts_varnumber - 1          '   変数の番号について
            For tsr = 0 To ts_recnumber - 1         '   レコード番号について
                ts_datavec(tsr, tsc - nvec + 1) = ts_data(tsr, tsc)
            Next tsr
        Next tsc
        '   自己相関分析
        Dim vec1v(,) As Double           '   行列
        Dim vec2v() As Double            '   ベクトル
        Dim vec3v(,) As Double           '   行列
        Dim vec5v(,) As Double           '   残差系列
        Dim i_fore As Integer
        '   推計の作成
        '   配列の宣言
        ReDim vec1v(ts_varnumbervec - 1, ts_varnumbervec - 1)
        ReDim vec2v(ts_varnumbervec - 1)
        ReDim vec3v(ts_varnumbervec - 1, ts_varnumbervec - 1)
        ReDim ts_bparamvec(nvec - 1, ts_varnumbervec - 1)
        ReDim ts_yregvec(nvec - 1, ts_recnumber + estnumber - 1)
        ReDim vec5v(nvec - 1, ts_recnumber - 1)
        ReDim ts_evvec(nvec - 1, nvec - 1)
        '   被説明変数ベクトルの設定
        For i_vec = 0 To nvec - 1
            For j_vec = 0 To ts_varnumbervec - 1    '   説明変数について計算
                vec2v(j_vec) = 0
                '   説明変数ベクトル
                For tsr = 0 To ts_recnumber - 1
                    vec2v(j_vec) = vec2v(j_vec) + ts_datavec(tsr, j_vec) * ydatavec(i_vec, tsr)
                Next tsr
                '   説明変数の2次項
                For k_vec = 0 To ts_varnumbervec - 1
                    vec1v(j_vec, k_vec) = 0
                    For tsr = 0 To ts_recnumber - 1
                        vec1v(j_vec, k_vec) = vec1v(j_vec, k_vec) + ts_datavec(tsr, j_vec) * ts_datavec(tsr, k_vec)
                    Next tsr
                Next k_vec
            Next j_vec
            errorcode = mat_inv(vec1v, ts_varnumbervec, vec3v)                  '   逆行列
            ' A return of 0 from mat_inv is treated as failure and routed to the handler.
            If errorcode = 0 Then GoTo ErrorHandler
            For j_vec = 0 To ts_varnumbervec - 1                            '   パラーメーターの推計
                ts_bparamvec(i_vec, j_vec) = 0
                For k_vec = 0 To ts_varnumbervec - 1
                    ts_bparamvec(i_vec, j_vec) = ts_bparamvec(i_vec, j_vec) + vec3v(j_vec, k_vec) * vec2v(k_vec)
                Next k_vec
            Next j_vec
            For tsr = 0 To ts_recnumber - 1                                      '   推計された値
                ts_yregvec(i_vec, tsr) = 0
                For j_vec = 0 To ts_varnumbervec - 1
                    ts_yregvec(i_vec, tsr) = ts_yregvec(i_vec, tsr) + ts_bparamvec(i_vec, j_vec) * ts_datavec(tsr, j_vec)
                Next j_vec
                ' Residuals are kept per equation in vec5v for the classical and sandwich
                ' covariances.
                vec5v(i_vec, tsr) = ydatavec(i_vec, tsr) - ts_yregvec(i_vec, tsr)               '   残差系列
            Next tsr
        Next i_vec
        '   分散共分散行列
        For i_vec = 0 To nvec - 1
            For k_vec = 0 To nvec - 1
                ts_evvec(i_vec, k_vec) = 0
                For tsr = 0 To ts_recnumber - 1
                    ts_evvec(i_vec, k_vec) = ts_evvec(i_vec, k_vec) + vec5v(i_vec, tsr) * vec5v(k_vec, tsr)
                Next tsr
            Next k_vec
        Next i_vec
        Dim vec4v(,) As Double
        ReDim vec4v(nvec - 1, nvec - 1)
        ' Dividing by n gives the maximum-likelihood residual covariance used by the information
        ' criteria.
        For i_vec = 0 To nvec - 1
            For k_vec = 0 To nvec - 1
                vec4v(i_vec, k_vec) = ts_evvec(i_vec, k_vec) / ts_recnumber
            Next k_vec
        Next i_vec
        '   予測
        For tsr = 0 To estnumber - 1
            '   説明変数ベクトルの設定
            Dim ts_lagv As Integer
            For i_vec = 0 To nvec - 1
                For ts_lagv = 0 To nlagc(i_vec) - 1
                    ' Slot ts_lagv is read from ydatavec at time n+tsr-ts_lagv-1. With n = 100,
                    ' step 0 slot 0 reads record 99, and step 1 slot 0 reads the step 0 forecast
                    ' stored at 100.
                    ts_datavec(ts_recnumber + tsr, ts_tslagidm(i_vec, ts_lagv) - nvec + 1) _
                                      = ydatavec(i_vec, ts_recnumber - ts_lagv + tsr - 1)
                Next ts_lagv
            Next i_vec
            '   被説明変数
            For i_vec = 0 To nvec - 1
                ts_yregvec(i_vec, ts_recnumber + tsr) = 0
                For j_vec = 0 To ts_varnumbervec - 1
                    ts_yregvec(i_vec, ts_recnumber + tsr) = ts_yregvec(i_vec, ts_recnumber + tsr) _
                                         + ts_bparamvec(i_vec, j_vec) * ts_datavec(ts_recnumber + tsr, j_vec)
                Next j_vec
                ' Writing the forecast back is what lets the next step's lag regressors see it.
                ydatavec(i_vec, ts_recnumber + tsr) = ts_yregvec(i_vec, ts_recnumber + tsr)
            Next i_vec
        Next tsr
        '   逸脱度F
        '   係数の設定
        Dim betav() As Double
        ' Coefficients are stacked equation by equation, so equation i, regressor j sits at
        ' i*ts_varnumbervec + j.
        ReDim betav(nvec * ts_varnumbervec - 1)
        For i_vec = 0 To nvec - 1
            For j_vec = 0 To ts_varnumbervec - 1
                betav(i_vec * ts_varnumbervec + j_vec) = ts_bparamvec(i_vec, j_vec)
            Next j_vec
        Next i_vec
        Dim rvec(,) As Double
        ReDim rvec(nvec * nvec - 1, nvec * ts_varnumbervec - 1)
        ' Restriction matrix R has nvec*nvec rows. Row i*nvec+k picks, in equation i, the
        ' coefficient of series k's lag column stored in slot nlagc(k)-1, which is its longest lag
        ' when lags run 1, 2 and so on. R*beta therefore lists those coefficients for a joint zero
        ' test.
        For i_vec = 0 To nvec - 1
            For k_vec = 0 To nvec - 1
                rvec(i_vec * nvec + k_vec, ts_varnumbervec * i_vec _
                             + ts_tslagidm(k_vec, nlagc(k_vec) - 1) - nvec + 1) = 1
            Next k_vec
        Next i_vec
        Dim qvec(,) As Double
        Dim qinvmat(,) As Double
        Dim rbvec() As Double
        ReDim rbvec(nvec * nvec - 1)
        ' rbvec = R*beta, the tested coefficients themselves.
        For i_vec = 0 To nvec * nvec - 1
            rbvec(i_vec) = 0
            For j_vec = 0 To nvec * ts_varnumbervec - 1
                rbvec(i_vec) = rbvec(i_vec) + rvec(i_vec, j_vec) * betav(j_vec)
            Next j_vec
        Next i_vec
        Dim covbaav(,,,) As Double      '   係数の分散共分散行列
        Dim covbeta(,,,) As Double      '   係数の分散共分散行列
        Dim covmat(,) As Double      '   係数の分散共分散行列
        Dim invcovmat(,) As Double        '   係数の分散共分散行列
        ReDim covbaav(nvec - 1, nvec - 1, ts_varnumbervec - 1, ts_varnumbervec - 1)
        ReDim covmat(nvec * ts_varnumbervec - 1, nvec * ts_varnumbervec - 1)
        ReDim qvec(nvec * nvec - 1, nvec * nvec - 1)
        ReDim qinvmat(nvec * nvec - 1, nvec * nvec - 1)
        ' Classical covariance of the stacked coefficients: block (i,k) is (X'X)^-1 times the
        ' residual cross-product of equations i and k divided by n minus the regressor count. This
        ' requires n to exceed ts_varnumbervec.
        For i_vec = 0 To nvec - 1
            For k_vec = 0 To nvec - 1
                For i_fore = 0 To ts_varnumbervec - 1
                    For j_vec = 0 To ts_varnumbervec - 1
                        covbaav(i_vec, k_vec, i_fore, j_vec) =
                        vec3v(i_fore, j_vec) * ts_evvec(i_vec, k_vec) / (ts_recnumber - ts_varnumbervec)
                    Next j_vec
                Next i_fore
            Next k_vec
        Next i_vec
        ' Flattens the four-index blocks into one square matrix ordered like betav.
        For i_vec = 0 To nvec - 1
            For k_vec = 0 To nvec - 1
                For i_fore = 0 To ts_varnumbervec - 1
                    For j_vec = 0 To ts_varnumbervec - 1
                        covmat(i_vec * ts_varnumbervec + i_fore, k_vec * ts_varnumbervec + j_vec) _
                        = covbaav(i_vec, k_vec, i_fore, j_vec)
                    Next j_vec
                Next i_fore
            Next k_vec
        Next i_vec
        '   逆行列
        For i_vec = 0 To nvec * nvec - 1
            ' qvec = R V R', the covariance of R*beta, which is inverted for the statistic.
            For k_vec = 0 To nvec * nvec - 1
                qvec(i_vec, k_vec) = 0
                For i_fore = 0 To nvec * ts_varnumbervec - 1
                    For j_vec = 0 To nvec * ts_varnumbervec - 1
                        qvec(i_vec, k_vec) = qvec(i_vec, k_vec) _
                            + rvec(i_vec, i_fore) * covmat(i_fore, j_vec) * rvec(k_vec, j_vec)
                    Next j_vec
                Next i_fore
            Next k_vec
        Next i_vec
        errorcode = mat_inv(qvec, nvec * nvec, qinvmat)
        ' Unlike the first inversion, this failure returns 1 directly without passing through
        ' ErrorHandler, so g_message is not set here.
        If errorcode = 0 Then Return 1        '   逆行列計算
        '   推計の作成
        '   配列の宣言
        Dim vec6v(,) As Double
        ReDim covbeta(nvec - 1, nvec - 1, ts_varnumbervec - 1, ts_varnumbervec - 1)
        ' ReDim without Preserve resizes vec1v to the stacked size and discards the old X'X, which
        ' is no longer needed.
        ReDim vec1v(nvec * ts_varnumbervec - 1, nvec * ts_varnumbervec - 1)
        ReDim vec6v(nvec * nvec - 1, nvec * nvec - 1)
        ReDim invcovmat(nvec * nvec - 1, nvec * nvec - 1)
        ' Sandwich covariance: the middle term sums x_t u_it u_kt x_t' over records and is scaled
        ' by n/(n-p). It is then multiplied by (X'X)^-1 on both sides, and covbaav is reused to
        ' hold the result.
        For i_vec = 0 To nvec - 1
            For k_vec = 0 To nvec - 1
                For i_fore = 0 To ts_varnumbervec - 1
                    For j_vec = 0 To ts_varnumbervec - 1
                        covbeta(i_vec, k_vec, i_fore, j_vec) = 0
                        For tsr = 0 To ts_recnumber - 1
                            covbeta(i_vec, k_vec, i_fore, j_vec) = covbeta(i_vec, k_vec, i_fore, j_vec) _
                                + ts_datavec(tsr, i_fore) * vec5v(i_vec, tsr) * vec5v(k_vec, tsr) _
                                * ts_datavec(tsr, j_vec)
                        Next tsr
                        covbeta(i_vec, k_vec, i_fore, j_vec) _
                           = covbeta(i_vec, k_vec, i_fore, j_vec) * ts_recnumber / (ts_recnumber - ts_varnumbervec)
                    Next j_vec
                Next i_fore
                For i_fore = 0 To ts_varnumbervec - 1
                    For j_vec = 0 To ts_varnumbervec - 1
                        covbaav(i_vec, k_vec, i_fore, j_vec) = 0
                        For l_vec = 0 To ts_varnumbervec - 1
                            For m_vec = 0 To ts_varnumbervec - 1
                                covbaav(i_vec, k_vec, i_fore, j_vec) =
                               covbaav(i_vec, k_vec, i_fore, j_vec) _
                                + vec3v(i_fore, l_vec) * covbeta(i_vec, k_vec, l_vec, m_vec) _
                                * vec3v(j_vec, m_vec)
                            Next m_vec
                        Next l_vec
                    Next j_vec
                Next i_fore
            Next k_vec
        Next i_vec
        For i_vec = 0 To nvec - 1
            For k_vec = 0 To nvec - 1
                For i_fore = 0 To ts_varnumbervec - 1
                    For j_vec = 0 To ts_varnumbervec - 1
                        vec1v(i_vec * ts_varnumbervec + i_fore, k_vec * ts_varnumbervec + j_vec) = covbaav(i_vec, k_vec, i_fore, j_vec)
                    Next j_vec
                Next i_fore
            Next k_vec
        Next i_vec
        '   逆行列
        For i_vec = 0 To nvec * nvec - 1
            ' vec6v = R V R' with the sandwich covariance, mirroring qvec.
            For k_vec = 0 To nvec * nvec - 1
                vec6v(i_vec, k_vec) = 0
                For i_fore = 0 To nvec * ts_varnumbervec - 1
                    For j_vec = 0 To nvec * ts_varnumbervec - 1
                        vec6v(i_vec, k_vec) = vec6v(i_vec, k_vec) _
                       + rvec(i_vec, i_fore) * vec1v(i_fore, j_vec) * rvec(k_vec, j_vec)
                    Next j_vec
                Next i_fore
            Next k_vec
        Next i_vec
        errorcode = mat_inv(vec6v, nvec * nvec, invcovmat)
        If errorcode = 0 Then Return 1        '   逆行列計算

        ' This is the number of restrictions, one per row of R, and both statistics are divided by
        ' it.
        dfqval = nvec * nvec
        '   Ｆ検定
        frtvec = 0
        For i_vec = 0 To nvec * nvec - 1
            For k_vec = 0 To nvec * nvec - 1
                frtvec = frtvec + rbvec(i_vec) * qinvmat(i_vec, k_vec) * rbvec(k_vec)
            Next k_vec
        Next i_vec
        frtvec = frtvec / dfqval
        frzvec = 0
        For i_vec = 0 To nvec * nvec - 1
            For k_vec = 0 To nvec * nvec - 1
                frzvec = frzvec + rbvec(i_vec) * invcovmat(i_vec, k_vec) * rbvec(k_vec)
            Next k_vec
        Next i_vec
        frzvec = frzvec / dfqval
        '   ベイズ情報量基準
        bicvec = Math.Log(mat_det(vec4v, nvec)) + nvec * ts_varnumbervec _
                           * Math.Log(ts_recnumber) / ts_recnumber
        '   赤池情報量基準
        aicvec = Math.Log(mat_det(vec4v, nvec)) + 2 * nvec * ts_varnumbervec / ts_recnumber

        ' bicvec and aicvec above share the term log of mat_det(vec4v) and differ only in penalty:
        ' K log(n)/n versus 2K/n, with K = nvec*ts_varnumbervec. For example, K = 10 and n = 100
        ' give about 0.461 versus 0.2.
        set_tsregvarvec = 0
        Exit Function
' Reached on runtime errors and on the first mat_inv failure; it sets the message and returns 1,
' the same failure code as the early returns.
ErrorHandler:
        '   計算に問題がある場合
        '------------------------
        g_message = "ベクトル自己回帰分析の計算に問題があります。(set_tsregvarvec)"
        set_tsregvarvec = 1
    End Function
End Class
