' Prepares a selected data series for time-series fitting and reports multiple-regression results
' on this form. On load, the combo boxes are filled with model, transform and ARIMA-order lists
' and their default parameters. cmdDataDisp_Click builds the source data with stat_makedata,
' set_tperiod and stat_setestdata. It then calls set_transdata, which fills rdata and sets dstart
' and dend; set_tsdata, set_localtsdata and set_tsampdata read that slice into ts_data, so
' set_transdata must run first. disp_regtext prints the fit from shared fields (regdata, rv, ev,
' tv, prsw), and Option Compare Text makes the combo-text comparisons case-insensitive.
Option Compare Text

Partial Public Class frmStm_TSeries
    Inherits System.Windows.Forms.Form

#Region "Common Variables"
    '移動平均、局所回帰分析用
    '自己回帰モデル
    '包絡線用
#End Region

    ''' <summary>
    ''' Builds the regression report one line at a time: resprints pieces go on the current line,
    ''' and a following resprint("") ends it. Returns 0 on success, or 1 with g_message set if any
    ''' step raises an error.
    ''' </summary>
    Private Function disp_regtext() As Integer
        On Error GoTo Err_
        g_message = "処理できません。"
        ' Degrees of freedom use ts_recnumber, the number of fitted rows.
        Dim datanumber As Integer = ts_recnumber
        Dim i, j, k, l As Integer
        Dim signchar As String
        Dim dothtotal, mcorr, adjustr As Double
        Dim elem, param As Integer
        Dim regdf, nodf As Integer
        Dim prest As String = "重回帰分析結果"
        resprint(prest)
        prest = ""
        resprint(prest)
        prest = "目的変数　　　　" & ts_varname(0)
        resprint(prest)
        '■説明変数のタイトル設定
        k = Int((ts_varnumber - 1) / 5)
        l = (ts_varnumber - 1) Mod 5
        If l = 0 Then
            k = k - 1
        End If
        For i = 0 To k
            If i = 0 Then
                prest = "説明変数　　　　"
                resprints(prest)
            Else
                prest = "　　　　　　　　"
                resprints(prest)
            End If
            ' Row i covers name indexes i*5+1 to i*5+5, because index 0 holds the objective
            ' variable.
            elem = i * 5 + 1
            param = i * 5 + 5
            For j = elem To param
                If j > ts_varnumber - 1 Then
                    Exit For
                End If
                ' Only the final explanatory name is printed without a trailing comma.
                If j = ts_varnumber - 1 Then
                    prest = ts_varname(j)
                    resprints(prest)
                Else
                    prest = ts_varname(j) & ", "
                    resprints(prest)
                End If
            Next j
            prest = ""
            resprint(prest)
        Next i
        ' The printed data count comes from gs_recnumber(0), while the degrees of freedom below
        ' use ts_recnumber (datanumber).
        prest = "データ数　　　　" & Format(gs_recnumber(0), "")
        resprint(prest)
        For i = 0 To k
            If i = 0 Then
                prest = "重回帰式　　　　" & ts_varname(0) & " = "
                resprints(prest)
            Else
                prest = "　　　　　　　　　"
                resprints(prest)
            End If
            elem = i * 5 + 1
            param = i * 5 + 5
            For j = elem To param
                If j > ts_varnumber - 1 Then
                    Exit For
                End If
                ' The first term gets no sign prefix. Later non-negative coefficients get "+", and
                ' negative ones rely on the minus sign that Format emits, e.g. -0.5 prints as
                ' "-0.500".
                If j = 1 Then
                    prest = Format(regdata(j).b, "0.000") & "*" & ts_varname(j)
                    resprints(prest)
                Else
                    If regdata(j).b >= 0.0# Then
                        signchar = "+"
                    Else
                        signchar = ""
                    End If
                    prest = signchar & Format(regdata(j).b, "0.000") & "*" & ts_varname(j)
                    resprints(prest)
                End If
            Next j
            ' A row break is emitted after every row except the last, so the intercept term stays
            ' on the final formula line.
            If i < k Then
                prest = ""
                resprint(prest)
            End If
        Next i
        ' The intercept regdata(0).b is appended last, with the same sign handling as the other
        ' terms.
        If regdata(0).b >= 0.0# Then
            signchar = "+"
        Else
            signchar = ""
        End If
        prest = signchar & Format(regdata(0).b, "0.000")
        resprint(prest)
        '■寄与率、重相関係数、自由度調整済み寄与率
        dothtotal = rv / tv
        mcorr = dothtotal ^ 0.5
        regdf = ts_varnumber - 1
        nodf = datanumber - (ts_varnumber - 1) - 1
        adjustr = 1.0# - ev / nodf / (tv / (regdf + nodf))
        If adjustr < 0.0# Then
            adjustr = 0.0#
        Else
            adjustr = (1.0# - ev / nodf / (tv / (regdf + nodf))) ^ 0.5
        End If
        Dim Fdis, prob As Double
        ' The F statistic is the regression mean square over the residual mean square. For
        ' example, rv=80, ev=17, regdf=2 and nodf=17 give (80/2)/(17/17) = 40. pf_dist turns F
        ' into the probability that is compared with gs_sigvalue.
        Fdis = (rv / regdf) / (ev / nodf)
        prob = pf_dist(regdf, nodf, Fdis)
        prest = "寄与率　　　　　" & Format(dothtotal, "0.000")
        resprint(prest)
        prest = "重相関係数　　　" & Format(mcorr, "0.000")
        resprint(prest)
        prest = "自由度調整済み　" & Format(adjustr, "0.000")
        resprint(prest)
        prest = ""
        resprint(prest)
        prest = "残差正規性のSW検定確率 " & Format(prsw, "0.000")
        resprint(prest)
        ' prsw is the residual-normality test probability labelled SW above. A value below
        ' gs_sigvalue prints the message that normality is rejected and the regression tests
        ' cannot be used.
        If prsw < gs_sigvalue Then
            prest = "残差の正規性なし。"
            resprint(prest)
            prest = "重回帰式の検定利用不可能。"
            resprint(prest)
        Else
            prest = "残差の正規性ありとみなす。"
            resprint(prest)
            prest = "重回帰式の検定利用可能とみなす。"
            resprint(prest)
        End If
        prest = ""
        resprint(prest)
        prest = "重回帰式の有効性の検定"
        resprint(prest)
        prest = "Ｆ検定値　　　　" & Format(Fdis, "0.000")
        resprint(prest)
        Dim prest2 As String
        prest2 = Format(regdf, "")
        prest2 = prest2 & " , " & Format(nodf, "")
        prest = "自由度　　　　　" & prest2
        resprint(prest)
        prest = "確率値　　　　　" & Format(prob, "0.000")
        resprint(prest)
        If prob < gs_sigvalue Then
            prest = "重回帰式は有効であるといえる。"
            resprint(prest)
        Else
            prest = "重回帰式は有効であるといえない。"
            resprint(prest)
        End If
        ' Any existing result-text window is disposed and a fresh frmResultText is created, after
        ' the caption has been set.
        g_restextcaption = "重回帰分析"
        If IsNothing(g_frmResultText) = False Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        Return 0
Err_:
        g_message = "結果のテキスト表示に問題があります。(disp_regtext)"
        Return 1
    End Function
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub


    Private Sub frmStm_TSeries_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Focus()
    End Sub


    ''' <summary>
    ''' Clearing the global reference lets other code tell that this form is closed.
    ''' </summary>
    Private Sub frmStm_TSeries_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        g_frmStm_TSeries = Nothing
    End Sub

    ''' <summary>
    ''' Anchors the form at the top of the MDI parent window, flush to its right edge with a
    ''' 25-pixel margin.
    ''' </summary>
    Private Sub frmStm_TSeries_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        g_integer(0) = 0

        Me.Focus()
        '■移動平均計算関連の関数
        ReDim amodel(8)
        amodel(0) = "移動平均"
        amodel(1) = "移動平均（中心）"
        amodel(2) = "1次近似 [y=a*x+b]"
        amodel(3) = "対数近似 [y=a*log(x)+b]"
        amodel(4) = "べき乗近似 [y=b*x^a]"
        amodel(5) = "指数近似 [y=b*exp(a*x)]"
        amodel(6) = "多項式近似"
        amodel(7) = "非線形近似へ"
        amodel(8) = "局所回帰分析"

        cmbAModel.Items.Clear()
        Dim i As Integer
        ' amodel(1), the centred moving average, is left out of the combo box, so combo positions
        ' do not match amodel indexes. Later code therefore compares combo Text against amodel
        ' entries rather than using SelectedIndex.
        For i = 0 To 8
            If i <> 1 Then
                cmbAModel.Items.Add(amodel(i))
            End If

        Next i
        cmbAModel.Text = amodel(2)
        ' After the ReDim, every amodelparam entry is 0 except the defaults set here for entries
        ' 0, 6 and 8.
        ReDim amodelparam(8)
        amodelparam(0) = 3             '次数の場所
        amodelparam(6) = 3             '次数の場所
        amodelparam(8) = 0             '次数の場所

        '■包絡線、長期変動用の関数の準備
        ReDim ampmodel(4)
        ampmodel(0) = "1次近似 [y=a*x+b]"
        ampmodel(1) = "対数近似 [y=a*log(x)+b]"
        ampmodel(2) = "べき乗近似 [y=b*x^a]"
        ampmodel(3) = "指数近似 [y=b*exp(a*x)]"
        ampmodel(4) = "多項式近似"

        cmbAmpModel.Items.Clear()
        For i = 0 To 4
            cmbAmpModel.Items.Add(ampmodel(i))
        Next i
        cmbAmpModel.Text = ampmodel(0)
        ReDim ampmodelparam(4)
        ampmodelparam(4) = 3             '次数の場所


        '■自己回帰モデルの関数準備
        ReDim emodel(4)
        emodel(0) = "差の平均法"
        emodel(1) = "指数平滑法"
        emodel(2) = "ブラウン法(m=1)"
        emodel(3) = "最近隣法"
        emodel(4) = "ARIMA(p,d,q)"

        cmbEModel.Items.Clear()
        For i = 0 To 4
            cmbEModel.Items.Add(emodel(i))
        Next i
        cmbEModel.Text = emodel(0)
        ' After the ReDim, emodelparam entries 0 and 4 stay 0; only entries 1–3 get non-zero
        ' defaults.
        ReDim emodelparam(4)
        emodelparam(1) = 0.5             '次数の場所
        emodelparam(2) = 0.5             '次数の場所
        emodelparam(3) = 1.62             '次数の場所


        ReDim dtrans(3)
        dtrans(0) = "元データ"
        dtrans(1) = "対数変換"
        dtrans(2) = "期間差分"
        dtrans(3) = "期間比"

        cmbDTrans.Items.Clear()
        For i = 0 To 3
            cmbDTrans.Items.Add(dtrans(i))
        Next i
        cmbDTrans.Text = dtrans(0)

        cmbAR.Items.Clear()
        cmbI.Items.Clear()
        cmbMA.Items.Clear()
        ' ARIMA order choices are AR 0–12, MA 0–4 and differencing 0–2, all defaulting to "0".
        For i = 0 To 12
            cmbAR.Items.Add(Format(i, ""))
        Next i
        For i = 0 To 4
            cmbMA.Items.Add(Format(i, ""))
        Next i
        For i = 0 To 2
            cmbI.Items.Add(Format(i, ""))
        Next i
        cmbAR.Text = "0"
        cmbI.Text = "0"
        cmbMA.Text = "0"
    End Sub


    ''' <summary>
    ''' Fills a two-column ts_data with the value from rdata(dstart..dend) in column 0 and the
    ''' 1-based row number in column 1. ts_varname is left untouched. Returns 0 on success, or 1
    ''' with g_message set.
    ''' </summary>
    Public Function set_localtsdata() As Integer
        Dim i As Integer
        Dim ljserror As Integer = 1
        On Error GoTo Err_
        ts_varnumber = 2
        ts_recnumber = dend - dstart + 1
        ReDim ts_data(ts_recnumber - 1, ts_varnumber - 1)

        For i = 0 To ts_recnumber - 1
            ts_data(i, 0) = rdata(i + dstart)
            ts_data(i, 1) = i + 1
        Next i
        Return 0

Err_:
        ljserror = 1
        g_message = "変数の書き換えに問題があります。(set_localtsdata)"
        Return ljserror
    End Function

    ''' <summary>
    ''' Builds the regression matrix for the chosen approximation model. Column 0 is the rdata value
    ''' and column 1 is the row number when only one variable is selected; otherwise column 1 is
    ''' gs_data column 1 at the same offset from dstart.
    ''' </summary>
    Public Function set_tsdata() As Integer
        Dim i, j, k As Integer
        Dim ljserror As Integer = 1
        On Error GoTo Err_
        If gs_varnumber = 1 Then
            ts_varnumber = 2
        Else
            ts_varnumber = gs_varnumber
        End If

        ts_recnumber = dend - dstart + 1
        ReDim ts_varname(ts_varnumber - 1)
        ReDim ts_data(ts_recnumber - 1, ts_varnumber - 1)
        If gs_varnumber = 1 Then
            ts_varname(0) = gs_varname(0)
            ts_varname(1) = "行番号"
            For j = 0 To ts_recnumber - 1
                ts_data(j, 0) = rdata(j + dstart)
                ts_data(j, 1) = j + 1
            Next j
        Else
            ts_varname(0) = gs_varname(0)
            ts_varname(1) = gs_varname(1)
            For j = 0 To ts_recnumber - 1
                ts_data(j, 0) = rdata(j + dstart)
                ts_data(j, 1) = gs_data(j + dstart, 1)
            Next j
        End If
        '   対数近似の場合
        If cmbAModel.Text = amodel(3) Then
            For i = 0 To ts_recnumber - 1
                ts_data(i, 1) = Math.Log(ts_data(i, 1))
            Next i
            '   べき近似の場合
        ElseIf cmbAModel.Text = amodel(4) Then
            For i = 0 To ts_recnumber - 1
                ts_data(i, 0) = Math.Log(ts_data(i, 0))
                ts_data(i, 1) = Math.Log(ts_data(i, 1))
            Next i
            '   指数近似の場合
        ElseIf cmbAModel.Text = amodel(5) Then
            For i = 0 To ts_recnumber - 1
                ts_data(i, 0) = Math.Log(ts_data(i, 0))
            Next i
            '   多項式近似
        ElseIf cmbAModel.Text = amodel(6) Then
            ' The polynomial degree comes from txtAModel, where Val of non-numeric text gives 0. A
            ' degree of 0 is treated like 1 (two columns). Degree 3 gives four columns: y, x, x^2
            ' and x^3, with names such as "x^2".
            k = Val(txtAModel.Text)
            If k < 0 Or k > 10 Then
                g_message = "次数は0～10の範囲です。(set_tsdata)"
                Return ljserror
            Else
                If k = 0 Then
                    ts_varnumber = 2       '元の変数とy軸方向の変数
                Else
                    ts_varnumber = k + 1     '元の変数とy軸方向の変数
                End If

            End If
            ' ReDim without Preserve discards the earlier fill, so the y and x columns are rebuilt
            ' below before the power columns are derived from column 1.
            ReDim ts_varname(ts_varnumber - 1)
            ReDim ts_data(ts_recnumber - 1, ts_varnumber - 1)
            ts_varname(0) = gs_varname(0)
            If gs_varnumber = 1 Then
                ts_varname(1) = "行番号"
            Else
                ts_varname(1) = gs_varname(1)
            End If

            For j = 2 To ts_varnumber - 1
                'y=a*x+b+c*x^2+d*x^3+....
                ts_varname(j) = ts_varname(1) & "^" & Format(j, "")
            Next j

            For i = 0 To ts_recnumber - 1
                ts_data(i, 0) = rdata(i + dstart)
                If gs_varnumber = 1 Then
                    ' In this branch the row number is written through Format as text, unlike the
                    ' plain integer used above.
                    ts_data(i, 1) = Format(i + 1, "")
                Else
                    ts_data(i, 1) = gs_data(i + dstart, 1)
                End If
            Next i
            For k = 2 To ts_varnumber - 1
                For i = 0 To ts_recnumber - 1
                    ts_data(i, k) = ts_data(i, 1) ^ k
                Next i
            Next k
        End If
        Return 0

Err_:
        ljserror = 1
        g_message = "変数の書き換えに問題があります。(set_tsdata)"
        Return ljserror
    End Function

    ''' <summary>
    ''' Prepares amplitude data for the envelope/long-term models. Each value is divided by ampave,
    ''' the mean absolute value over dstart..dend, and its absolute value is kept. Example: 2, -4, 6
    ''' give ampave 4 and rows 0.5, 1, 1.5. The row count is rmax - dstart, which matches dend -
    ''' dstart + 1 because set_transdata sets dend to rmax-1.
    ''' </summary>
    Public Function set_tsampdata() As Integer
        Dim i, j, k As Integer
        Dim ljserror As Integer = 1
        On Error GoTo Err_

        ts_varnumber = 2
        ts_recnumber = rmax - dstart
        ReDim ts_varname(ts_varnumber - 1)
        ReDim ts_data(ts_recnumber - 1, ts_varnumber - 1)
        Dim zx_plist As Double = 0.0#
        For i = dstart To dend
            zx_plist = zx_plist + Math.Abs(rdata(i))
        Next i
        ampave = zx_plist / (dend - dstart + 1)

        If gs_varnumber = 1 Then
            ts_varname(0) = gs_varname(0)
            ts_varname(1) = "行番号"
            For j = 0 To ts_recnumber - 1
                ts_data(j, 0) = Math.Abs(rdata(j + dstart) / ampave)
                ts_data(j, 1) = j + 1
            Next j
        Else
            ' ts_varnumber is 2 here, so the outer loop copies the first two names and writes the
            ' same two columns twice.
            For i = 0 To ts_varnumber - 1
                ts_varname(i) = gs_varname(i)
                For j = 0 To ts_recnumber - 1
                    ts_data(j, 0) = Math.Abs(rdata(j + dstart) / ampave)
                    ts_data(j, 1) = gs_data(j + dstart, 1)
                Next j
            Next i
        End If
        '   対数近似の場合
        If cmbAmpModel.Text = ampmodel(1) Then
            For i = 0 To ts_recnumber - 1
                ts_data(i, 1) = Math.Log(ts_data(i, 1))
            Next i
            '   べき近似の場合
        ElseIf cmbAmpModel.Text = ampmodel(2) Then
            For i = 0 To ts_recnumber - 1
                ts_data(i, 0) = Math.Log(ts_data(i, 0))
                ts_data(i, 1) = Math.Log(ts_data(i, 1))
            Next i
            '   指数近似の場合
        ElseIf cmbAmpModel.Text = ampmodel(3) Then
            For i = 0 To ts_recnumber - 1
                ts_data(i, 0) = Math.Log(ts_data(i, 0))
            Next i
            '   多項式近似
        ElseIf cmbAmpModel.Text = ampmodel(4) Then
            ' This polynomial branch accepts degrees 2 through 10; Val results of 1 or less are
            ' rejected. Degree 2 gives three columns: y, x and x^2.
            k = Val(txtAmpModel.Text)
            If k <= 1 Or k > 10 Then
                g_message = "次数は1～10の範囲です。(set_tsampdata)"
                Return ljserror
            Else
                ts_varnumber = k + 1     '元の変数とy軸方向の変数
            End If
            ReDim ts_varname(ts_varnumber - 1)
            ReDim ts_data(ts_recnumber - 1, ts_varnumber - 1)
            ts_varname(0) = gs_varname(0)
            If gs_varnumber = 1 Then
                ts_varname(1) = "行番号"
            Else
                ts_varname(1) = gs_varname(1)
            End If

            For j = 2 To ts_varnumber - 1
                'y=a*x+b+c*x^2+d*x^3+....
                ts_varname(j) = ts_varname(1) & "^" & Format(j, "")
            Next j

            For i = 0 To ts_recnumber - 1
                ts_data(i, 0) = Math.Abs(rdata(i + dstart) / ampave)
                If gs_varnumber = 1 Then
                    ts_data(i, 1) = Format(i + 1, "")
                Else
                    ts_data(i, 1) = gs_data(i + dstart, 1)
                End If
            Next i
            For k = 2 To ts_varnumber - 1
                For i = 0 To ts_recnumber - 1
                    ts_data(i, k) = ts_data(i, 1) ^ k
                Next i
            Next k
        End If

        Return 0

Err_:
        ljserror = 1
        g_message = "変数の書き換えに問題があります。(set_tsampdata)"
        Return ljserror
    End Function


    ''' <summary>
    ''' chkPlot selects g_integer(3): 0 when checked, 1 otherwise. Each helper returns 1 with
    ''' g_message already set, and the first failure jumps straight to the message box, skipping the
    ''' later steps.
    ''' </summary>
    Private Sub cmdDataDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDataDisp.Click
        On Error GoTo Err_
        If chkPlot.Checked = True Then
            g_integer(3) = 0
        Else
            g_integer(3) = 1
        End If
        If gs_pvarnumber < 1 Or gs_pvarnumber > 2 Then
            g_message = "変数を１つか２つ選んで下さい。"
            GoTo Err_
        End If
        If Val(txtXDiv.Text) <= 0.0# Then
            g_message = "グラフ出力間隔が正しくありません。"
            GoTo Err_
        End If
        gdiv = txtXDiv.Text
        Dim Ljserror As Integer         'サブルーチンエラー
        '■系列の書き換え
        '説明変数の書き換え
        Ljserror = stat_makedata(4)
        If Ljserror = 1 Then
            GoTo Err_
        End If
        Ljserror = set_tperiod(0)
        If Ljserror = 1 Then
            GoTo Err_
        End If
        ' rmax is the observed length, emax the number of estimation rows, and nmax their sum, the
        ' full length used for forecast arrays.
        rmax = gs_recnumber(0)

        '■予測のためのデータ作成
        Ljserror = stat_setestdata()
        If Ljserror = 1 Then
            GoTo Err_
        End If
        emax = gs_estnumber                                   '最後の予測を表す配列の番号
        nmax = rmax + emax                               '全体の配列の長さ

        Ljserror = set_transdata()
        If Ljserror = 1 Then
            GoTo Err_
        End If
        Ljserror = rep_transline()
        If Ljserror = 1 Then
            GoTo Err_
        End If
        Exit Sub
Err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


    ''' <summary>
    ''' Returns a tick label only when x is a multiple of gdiv within 1e-6; the 1e-8 nudge absorbs
    ''' floating error just below a multiple. The label is rounded to six decimals. Example: with
    ''' gdiv=5, 9.99999999 yields "10" and 7 yields "".
    ''' </summary>
    Private Function axplot(ByVal x) As String
        If Math.Abs((x + 0.00000001) Mod gdiv) < 0.000001 Then
            axplot = Format(CLng((x + 0.00000001) * 1000000) / 1000000, "")
        Else
            axplot = ""
        End If
    End Function


    ''' <summary>
    ''' Fills rdata(0..rmax-1) from gs_data column 0, either raw, logged, lag-differenced or as a
    ''' lag ratio, then sets the usable range dstart..dend. Returns 0, or 1 with g_message set on
    ''' error.
    ''' </summary>
    Private Function set_transdata() As Integer
        Dim i As Integer
        Dim difnum As Integer
        On Error GoTo Err_
        '差分回数の取り出し
        difnum = Val(txtDiff.Text)
        ReDim rdata(rmax - 1)
        dstart = 0
        dend = rmax - 1
        If cmbDTrans.Text = dtrans(0) Then
            '元データ
            For i = dstart To dend
                rdata(i) = gs_data(i, 0)
            Next i
        ElseIf cmbDTrans.Text = dtrans(1) Then
            '対数
            For i = dstart To dend
                rdata(i) = Math.Log(gs_data(i, 0))
            Next i
        ElseIf cmbDTrans.Text = dtrans(2) Then
            '前期差分
            For i = dstart + difnum To dend
                rdata(i) = gs_data(i, 0) - gs_data(i - difnum, 0)
            Next i
            dstart = dstart + difnum
        ElseIf cmbDTrans.Text = dtrans(3) Then
            '前期比
            For i = dstart + difnum To dend
                rdata(i) = gs_data(i, 0) / gs_data(i - difnum, 0)
            Next i
            dstart = dstart + difnum
        End If
        Return 0

Err_:
        g_message = "データの設定に問題があります。(set_transdata)"
        Return 1
    End Function

End Class
