' Handles the parameter-estimation buttons and model selectors of the time-series form. Each
' button handler checks the graph tick interval, prepares the series through stat_makedata,
' set_tperiod and stat_setestdata, and sizes the shared work arrays to nmax = rmax + emax. It then
' sets trends with set_atrend and hands off to a model routine and result forms. set_sel
' classifies the selected trend model and may divert to the nonlinear least-squares form, after
' which the caller stops. Text boxes write typed values straight back into the shared parameter
' arrays, and Option Compare Text makes every model-name comparison case-insensitive.
Option Compare Text
Imports System.Math
Partial Public Class frmStm_TSeries
    Inherits System.Windows.Forms.Form

    Private Structure StatReg
        Dim b As Double
        Dim bs As Double
        Dim df As Integer
        Dim t As Double
        Dim pr As Double
    End Structure

    ''' <summary>
    ''' Reconfigures the estimation controls for the chosen model: emodel(0) disables both the
    ''' parameter box and the ARIMA panel, emodel(1) to emodel(3) show the stored parameter for
    ''' editing, and emodel(4) switches to the ARIMA panel. Assigning txtEModel.Text fires
    ''' txtEModel_TextChanged, which stores Val of the shown text back into emodelparam for the
    ''' newly selected model, so a stored 0.376 returns as 0.38 after the two-decimal format.
    ''' </summary>
    Private Sub cmbEModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEModel.SelectedIndexChanged

        If (cmbEModel.Text = emodel(0)) Then
            pnlARIMA.Enabled = False
            txtEModel.Enabled = False
        ElseIf (cmbEModel.Text = emodel(1)) Then
            lblEModel.Text = "パラメータ"
            txtEModel.Text = Format(emodelparam(1), "0.00")
            txtEModel.Enabled = True
            pnlARIMA.Enabled = False
        ElseIf (cmbEModel.Text = emodel(2)) Then
            lblEModel.Text = "パラメータ"
            txtEModel.Text = Format(emodelparam(2), "0.00")
            txtEModel.Enabled = True
            pnlARIMA.Enabled = False
        ElseIf (cmbEModel.Text = emodel(3)) Then
            lblEModel.Text = "パラメータ"
            txtEModel.Text = Format(emodelparam(3), "0.00")
            txtEModel.Enabled = True
            pnlARIMA.Enabled = False
        ElseIf (cmbEModel.Text = emodel(4)) Then
            lblEModel.Text = "パラメータ"
            ' Clearing the box for ARIMA leaves emodelparam untouched, since txtEModel_TextChanged
            ' has no branch for emodel(4).
            txtEModel.Text = ""
            txtEModel.Enabled = False
            pnlARIMA.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Searches a grid of exponential-smoothing or Brown parameters and shows the residual curve.
    ''' The input steps run before the model check, so the no-parameter messages for emodel(0),
    ''' emodel(3) and ARIMA appear only after the data passes validation. For emodel(3) and ARIMA,
    ''' the work arrays have already been re-dimensioned when the handler exits.
    ''' </summary>
    Private Sub cmdEParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdETParam.Click
        'トレンドのパラメータ推定する．
        Dim i As Integer
        Dim ret As Integer
        Dim tmin As Double
        Dim tpos As Integer

        ' Any runtime error jumps to baderror and shows g_message, which starts as the generic
        ' message and is replaced by each specific check.
        On Error GoTo baderror

        g_message = "処理できません。"
        ' Fixed at 1 here, the value the other handlers use when chkPlot is unchecked.
        g_integer(3) = 1

        ' Val returns 0 for blank or non-numeric text, so such input falls to the error message.
        If Val(txtXDiv.Text) > 0 Then
            gdiv = txtXDiv.Text
        Else
            g_message = "グラフ表示の目盛り間隔が正しくありません。"
            GoTo baderror
        End If

        'データの設定
        ret = stat_makedata(4)
        If ret = 1 Then
            GoTo baderror
        End If

        '時間間隔設定
        ret = set_tperiod(0)
        If ret = 1 Then
            GoTo baderror
        End If

        'データ数
        rmax = gs_recnumber(0)

        '推定部設定
        ret = stat_setestdata()
        If ret = 1 Then
            GoTo baderror
        End If

        '推定数
        emax = gs_estnumber

        ' nmax is the last index of the work arrays: observed records plus estimation periods,
        ' e.g. 40 records and 5 estimation periods give indices 0 to 45.
        nmax = rmax + emax

        If (cmbEModel.Text = emodel(0)) Then
            '差の平均法は探索する必要なし。
            g_message = "差の平均法にパラメータはありません。そのまま使って下さい。"
            GoTo baderror
        Else
            '探索幅など
            ret = set_sel()
            ' Code 3 means set_sel has opened the nonlinear least-squares form, so the handler
            ' stops and leaves the work to that form; any other non-error code is passed on to
            ' set_atrend below.
            If ret = 3 Then
                Exit Sub
            ElseIf ret = -1 Then
                GoTo baderror
            Else    '推定部がある指数平滑法，ブラウン法，ARMAは最小2乗法に使う．
            End If
        End If

        'トレンド，係数設定
        ReDim datrend(nmax)
        ReDim detrend(nmax)
        ReDim rdata(nmax)
        ' ReDim discards earlier contents, so every element starts at 0; only dstart to dend, as
        ' currently set, receive observed values from column 0 of gs_data.
        For i = dstart To dend
            rdata(i) = gs_data(i, 0)
        Next i

        If (chkDATrend.Checked = True) Then
            '差分トレンド利用選択時
            ret = set_atrend(ret, 1)
        Else
            '差分トレンド利用非選択時
            ret = set_atrend(ret, 0)
        End If
        If ret = 1 Then GoTo baderror

        ' The result steps below read avres(0) to avres(ndiv-1) as the residual measure for
        ' parameter i/ndiv, so these routines must leave avres filled at least that far.
        If (cmbEModel.Text = emodel(1)) Then
            '指数平滑法 非線形回帰
            ret = param_esmooth()
            If ret = 1 Then
                GoTo baderror
            End If
            g_resgridcaption = "指数平滑法パラメータ推定"
            g_resgraphcaption = "指数平滑法法パラメータ推定グラフ"
        ElseIf (cmbEModel.Text = emodel(2)) Then
            'ブラウン法 非線形回帰
            ret = param_brown()
            If ret = 1 Then
                GoTo baderror
            End If
            g_resgridcaption = "ブラウン法パラメータ推定"
            g_resgraphcaption = "ブラウン法パラメータ推定グラフ"
        ElseIf (cmbEModel.Text = emodel(3)) Then
            g_message = "最近隣法にパラメータはありません。そのまま使って下さい。1.62はこの分析によく利用される黄金分割比と呼ばれる値です。"
            GoTo baderror
        Else
            g_message = "ARIMA には利用者が設定するパラメータ p,d,q しかありません。この値を設定して、そのまま使って下さい。"
            GoTo baderror
        End If

        'パラメータ推定結果処理
        tpos = 0
        tmin = avres(0) 'tminをavres(0)にしないと特殊なときに適正なグラフの最小にならない．

        ' Strict > keeps the first minimum on ties; the best parameter is tpos/ndiv, e.g. ndiv 100
        ' with the smallest avres at i=37 gives 0.37.
        For i = 0 To ndiv - 1
            If tmin > avres(i) Then
                tmin = avres(i)
                tpos = i
            End If
        Next i

        'グリッド
        g_resgridrow = ndiv + 1
        g_resgridcol = 1
        ' Row 0 is the header, rows 1 to ndiv hold i/ndiv and avres(i), and the extra row ndiv+1
        ' holds the optimum, which is why the upper bound equals the row count.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "残差2乗平均"
        For i = 0 To ndiv - 1
            g_resgriddata(i + 1, 0) = CDbl(i) / ndiv
            g_resgriddata(i + 1, 1) = avres(i)
        Next i

        'パラメータ
        g_resgriddata(g_resgridrow, 0) = "最適パラメータ"
        g_resgriddata(g_resgridrow, 1) = CDbl(tpos) / ndiv

        ' Writing the box fires txtEModel_TextChanged, which stores the three-decimal optimum in
        ' emodelparam for the current model.
        If (cmbEModel.Text = emodel(1)) Then
            '指数平滑法のパラメータ設定
            txtEModel.Text = Format(CDbl(tpos) / ndiv, "0.000")
        ElseIf (cmbEModel.Text = emodel(2)) Then
            'ブラウン法のパラメータ設定
            txtEModel.Text = Format(CDbl(tpos) / ndiv, "0.000")
        End If

        'グリッド作図
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        ' Any earlier grid form is disposed first, so only one result grid exists at a time; the
        ' new one shows three decimals starting at row 1, column 1.
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        'グラフ作図
        g_graphtype = 7
        ' The graph reuses the grid's values for its ndiv points but labels only every tenth x
        ' position, e.g. with ndiv 100 labels appear at 0, 0.1, up to 0.9 and the others stay
        ' blank.
        g_resgraphrow = ndiv
        g_resgraphcol = 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "残差標準偏差"
        For i = 0 To g_resgraphrow - 1
            If (i Mod 10 = 0) Then g_resgraphdata(i + 1, 0) = CDbl(i) / ndiv Else g_resgraphdata(i + 1, 0) = ""
            g_resgraphdata(i + 1, 1) = g_resgriddata(i + 1, 1)
        Next i
        g_integer(2) = 1

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub
baderror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Val reads the leading number, so '12abc' gives 12 and blank text gives 0. Selections other
    ''' than amodel(0), (1), (6) and (8) are ignored, and amodel(8) writes the band width pband
    ''' instead of amodelparam.
    ''' </summary>
    Private Sub txtAModel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAModel.TextChanged
        '施策に変更があったときにパラメータデータ "amodelparam" を変更します．
        'パラメータ型の施策は変更できないようにしてあるので，遷移型，指数加重移動平均，ガーデンの公式の時だけ変更されます．

        If (cmbAModel.Text = amodel(0)) Then
            'モデル０ 遷移型定数モデルでp1が変数
            amodelparam(0) = Val(txtAModel.Text)
        ElseIf (cmbAModel.Text = amodel(1)) Then
            '指数加重移動平均法移動平均数
            amodelparam(1) = Val(txtAModel.Text)
        ElseIf (cmbAModel.Text = amodel(6)) Then
            'ガーデンの公式移動平均数
            amodelparam(6) = Val(txtAModel.Text)
        ElseIf (cmbAModel.Text = amodel(8)) Then
            '局所回帰分析
            pband = Val(txtAModel.Text)
        End If
    End Sub

    ''' <summary>
    ''' Val turns blank or non-numeric text into 0, and the emodel(0) and ARIMA selections write
    ''' nothing.
    ''' </summary>
    Private Sub txtEModel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEModel.TextChanged
        '推定部に変更があったときにパラメータデータ "emodelparam" を変更します．
        '指数平滑法, ブラウンモデル，最近隣法のみ変更できます．
        If (cmbEModel.Text = emodel(1)) Then
            '指数平滑法
            emodelparam(1) = Val(txtEModel.Text)
        ElseIf (cmbEModel.Text = emodel(2)) Then
            'ブラウンモデル
            emodelparam(2) = Val(txtEModel.Text)
        ElseIf (cmbEModel.Text = emodel(3)) Then
            '最近隣法
            emodelparam(3) = Val(txtEModel.Text)
        End If
    End Sub

    ''' <summary>
    ''' Only the amodel(7) branch has side effects: it asks whether nonlinear least squares was
    ''' already run. On No it opens a fresh MSquare form seeded with a logistic formula and returns
    ''' 3; Yes returns 2. Any model not listed gives -1 with g_message set.
    ''' </summary>
    Private Function set_sel() As Integer
        '最小2乗法で必要なパラメータを決… 変数データをグリッドの入力して，非線形計算をする．
        '非線形計算は時系列分析ができるのか…，不当なデータが入っていないかなど… ，検討し，適当に作る．
        '返り値 -1：失敗，0：変数１と推定部に変数を持たないパラメータのみのモデル，１：変数１つ推定部なし，2：変数の差分系列を作るモデル，3：MSquareフォームを呼びだす，8:LOWESS法（stm_loess)

        If (cmbAModel.Text = amodel(0)) Or (cmbAModel.Text = amodel(1)) Then
            '（もとのものは）変数１つのモデル,初期値の推定は不必要
            set_sel = 0
        ElseIf (cmbAModel.Text = amodel(2)) Or (cmbAModel.Text = amodel(3)) Or (cmbAModel.Text = amodel(4)) Or (cmbAModel.Text = amodel(5)) Or (cmbAModel.Text = amodel(6)) Then
            '（もとのものは）変数１つのモデル，初期値の推定は必要なし
            set_sel = 1
        ElseIf (cmbAModel.Text = amodel(8)) Then
            'LOWESS法
            set_sel = 8
        ElseIf (cmbAModel.Text = amodel(7)) Then
            '非線形モデル
            Dim ans As Integer
            'MSquareを呼び出すモデル
            'ターゲットデータを取り込む方はすべて実行済みとする．
            ans = MsgBox("ここからの計算は、非線形最小2乗法を実行しておく必要があります。実行済みですか？。", MsgBoxStyle.YesNo)
            If ans = MsgBoxResult.No Then
                'ここを実行する．
                If gs_varnumber = 1 Then
                    ' Nonlinear fitting needs a second variable, so with gs_varnumber 1 this
                    ' returns -1 before any form is opened.
                    g_message = "非線形最小2乗法を利用する場合は変数を２つ選ぶ必要があります。"
                    set_sel = -1
                Else
                    g_integer(0) = 1
                    ' g_integer(1) carries the estimation count from txtEst; CInt(Val(...)) turns
                    ' blank text into 0 and rounds a fraction, e.g. 3.7 becomes 4.
                    g_integer(1) = CInt(Val(txtEst.Text))
                    If Not IsNothing(g_frmMSquare) Then
                        g_frmMSquare.Dispose()
                    End If
                    g_frmMSquare = New frmMSquare
                    'タイトル設定 deltaYear, Year, t, ival
                    If gs_varnumber = 1 Or gs_varnumber = 2 Then
                        ' Reached only with gs_varnumber 2, since 1 was rejected above; one
                        ' predictor variable gives the ival formula, otherwise var followed by
                        ' gs_pvardata(1).
                        If (gs_pvarnumber = 1) Then
                            g_frmMSquare.txtData.Text = "a/(1+b*exp(-c*ival)) 例:Logistic"
                        Else
                            g_frmMSquare.txtData.Text = "a/(1+b*exp(-c*var" & Format(gs_pvardata(1), "") & ")) 例:Logistic"
                        End If
                    End If
                    set_sel = 3
                End If
            Else
                set_sel = 2
            End If
        Else
            g_message = "ここでは使用できません。(set_sel)"
            set_sel = -1
        End If
    End Function

    ''' <summary>
    ''' Fits and displays the selected trend model as a function. It rejects amodel(0), amodel(1)
    ''' and amodel(8) first and calls set_sel before any data is prepared, so the MSquare hand-off
    ''' leaves the data arrays untouched and only codes 1, 2, 3 or -1 can come back.
    ''' </summary>
    Private Sub cmdATParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdATParam.Click
        Dim i As Integer
        Dim j As Integer
        Dim ret As Integer

        On Error GoTo baderror

        g_message = "処理できません。(cmdDecomp)"

        If cmbAModel.Text = amodel(0) Or cmbAModel.Text = amodel(1) Then
            g_message = cmbAModel.Text & "は関数で表されません。(cmdATParam_Click)"
            MsgBox(g_message, MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        If chkPlot.Checked = True Then
            g_integer(3) = 0
        Else
            g_integer(3) = 1
        End If

        ' Only one or two selected variables are accepted; zero, or three or more, stop here.
        If gs_pvarnumber > 2 Or gs_pvarnumber = 0 Then
            g_message = "変数を１つか２つ選んで下さい。"
            GoTo baderror
        End If

        If Val(txtXDiv.Text) > 0 Then
            gdiv = txtXDiv.Text
        Else
            g_message = "グラフ表示の目盛り間隔が正しくありません。"
            GoTo baderror
        End If

        If cmbAModel.Text = amodel(8) Then
            g_message = "局所回帰分析の場合、係数はバンド幅です。"
            GoTo baderror
        End If

        '最小2乗が必要な近似と，計量テストを行う近似については変数選択のインターフェースを利用する．
        '初期値は適当な間隔で作る．それ以外Msquareも終了後呼び直す．

        'MSquareの関数は作らずここに作る．そのときの戻り値を利用する．

        '探索幅など
        j = set_sel()
        If j = 3 Then
            '最小2乗法フォームを起ち上げる
            Exit Sub
        ElseIf j = -1 Then
            GoTo baderror
        Else
            '推定が不必要な近似
        End If

        'データの設定
        ret = stat_makedata(4)
        If ret = 1 Then
            GoTo baderror
        End If

        '時間間隔設定
        ret = set_tperiod(0)
        If ret = 1 Then
            GoTo baderror
        End If
        'データ数
        rmax = gs_recnumber(0)

        '推定部設定
        ret = stat_setestdata()
        If ret = 1 Then
            GoTo baderror
        End If

        '推定数
        emax = gs_estnumber

        ' A non-blank txtEst overrides the estimation count from stat_setestdata; unreadable text
        ' gives 0, leaving nmax equal to rmax.
        If (txtEst.Text) <> "" Then
            emax = Val(txtEst.Text)
        End If

        nmax = rmax + emax

        '分散分析，F-testなどでは利用しない旧処理．eは期中データのみ利用する．
        dstart = 0  '強度時系列として求める最初は１期間前から
        ' With dstart reset to 0, the fill below covers every observed record, indices 0 to
        ' rmax-1.
        dend = rmax - 1 '最小2乗で求める最後は現在まで(データ数）


        'とりあえず厳密な分析なので関数を作る．
        'ただし，一部入力が変数選択に関連する．

        'トレンド，係数設定
        ReDim datrend(nmax)
        ReDim detrend(nmax)
        ReDim damp(nmax)
        ReDim dcycle(nmax)
        ReDim rdata(nmax)
        For i = dstart To dend
            rdata(i) = gs_data(i, 0)
        Next i

        'サイクル分解用データ作成，サイクル除去データの場合，符号なし
        ReDim prdata(nmax)
        ' prdata spans 0 to nmax, so the estimation slots past dend copy the zeros that ReDim left
        ' in rdata.
        For i = 0 To nmax
            prdata(i) = rdata(i)
        Next i

        'トレンド設定
        If (chkDATrend.Checked = True) Then
            '差分トレンド利用選択時
            ret = set_atrend(j, 1)
        Else
            '差分トレンド利用非選択時
            ret = set_atrend(j, 0)
        End If
        If ret = 1 Then GoTo baderror

        ' Option Compare Text makes this literal comparison case-insensitive; on a match no table
        ' or graph is produced here.
        If cmbAModel.Text = "非線形近似へ" Then
            MsgBox("係数やグラフは非線形最小2乗法でご覧下さい。", MsgBoxStyle.Exclamation)
        Else
            '表作成
            ret = disp_tsreg()
            If ret = 1 Then
                GoTo baderror
            End If
            'グラフ作成
            Call disp_graph1(0)
        End If
        Exit Sub
baderror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Analyses irregular-variation intensity. After the same input and trend steps as
    ''' cmdATParam_Click, it also applies set_etrend, builds prdata from absolute values of rdata,
    ''' and obtains ampave through set_amplitude. It divides every point by ampave and shows the
    ''' table and graph in mode 1. It does not reject amodel(0), (1) or (8) first, so set_sel may
    ''' also return 0 or 8.
    ''' </summary>
    Private Sub cmdAmpParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAmpParam.Click
        '不規則変動強度の分析
        Dim i As Integer
        Dim j As Integer
        Dim ret As Integer

        On Error GoTo baderror

        g_message = "処理できません。(cmdDecomp)"

        If chkPlot.Checked = True Then
            g_integer(3) = 0
        Else
            g_integer(3) = 1
        End If

        If gs_pvarnumber > 2 Or gs_pvarnumber = 0 Then
            g_message = "変数を１つか２つ選んで下さい。"
            GoTo baderror
        End If

        If Val(txtXDiv.Text) > 0 Then
            gdiv = txtXDiv.Text
        Else
            g_message = "グラフ表示の目盛り間隔が正しくありません。"
            GoTo baderror
        End If

        '最小2乗が必要な近似と，計量テストを行う近似については変数選択のインターフェースを利用する．
        '初期値は適当な間隔で作る．それ以外Msquareも終了後呼び直す．

        'MSquareの関数は作らずここに作る．そのときの戻り値を利用する．

        '探索幅など
        j = set_sel()
        If j = 3 Then
            '最小2乗法フォームを起ち上げる
            Exit Sub
        ElseIf j = -1 Then
            GoTo baderror
        Else
            '推定が不必要な近似
        End If

        'データの設定
        ret = stat_makedata(4)
        If ret = 1 Then
            GoTo baderror
        End If

        '時間間隔設定
        ret = set_tperiod(0)
        If ret = 1 Then
            GoTo baderror
        End If
        'データ数
        rmax = gs_recnumber(0)

        '推定部設定
        ret = stat_setestdata()
        If ret = 1 Then
            GoTo baderror
        End If

        '推定数
        emax = gs_estnumber

        If (txtEst.Text) <> "" Then
            emax = Val(txtEst.Text)
        End If

        nmax = rmax + emax

        '分散分析，F-testなどでは利用しない旧処理．eは期中データのみ利用する．
        dstart = 0  '強度時系列として求める最初は１期間前から
        dend = rmax - 1 '最小2乗で求める最後は現在まで(データ数）

        'とりあえず厳密な分析なので関数を作る．
        'ただし，一部入力が変数選択に関連する．

        'トレンド，係数設定
        ReDim datrend(nmax)
        ReDim detrend(nmax)
        ReDim damp(nmax)
        ReDim dcycle(nmax)
        ReDim rdata(nmax)
        For i = dstart To dend
            rdata(i) = gs_data(i, 0)
        Next i

        'トレンド設定
        If (chkDATrend.Checked = True) Then
            '差分トレンド利用選択時
            ret = set_atrend(j, 1)
        Else
            '差分トレンド利用非選択時
            ret = set_atrend(j, 0)
        End If
        If ret = 1 Then GoTo baderror

        If chkDETrend.Checked = True Then
            '推定トレンド利用選択時
            ret = set_etrend(1)
        Else
            '推定トレンド利用非選択時
            ret = set_etrend(0)
        End If
        If ret = 1 Then GoTo baderror

        'データ作成
        ReDim prdata(nmax)
        ' Absolute values are taken after set_atrend and set_etrend have run, so any change those
        ' make to rdata is included; slots beyond dend hold 0.
        For i = 0 To nmax
            prdata(i) = Abs(rdata(i))
        Next i


        If chkDAmp.Checked = True Then
            '全期間利用
            ret = set_amplitude(1)
        Else
            ret = set_amplitude(0)
        End If
        If ret = 1 Then GoTo baderror

        ' Each point becomes a multiple of ampave, e.g. 3 with ampave 1.5 becomes 2. A zero ampave
        ' gives Infinity or NaN under Double division rather than a runtime error, so baderror is
        ' not reached.
        For i = 0 To nmax
            prdata(i) = prdata(i) / ampave
        Next i

        '表作成
        ret = disp_tsreg()
        If ret = 1 Then
            GoTo baderror
        End If

        'グラフ作成
        Call disp_graph1(1)

        Exit Sub

baderror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Only ampmodel(4) enables the box, labelled as a degree and preset from amodelparam(6);
    ''' Format with an empty pattern gives the general number form.
    ''' </summary>
    Private Sub cmbAmpModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAmpModel.SelectedIndexChanged
        '不規則変動強度変動部モデル
        If (cmbAmpModel.Text = ampmodel(4)) Then
            '多項式変動モデル
            txtAmpModel.Enabled = True
            lblAmpModel.Text = "次数"
            txtAmpModel.Text = Format(amodelparam(6), "")
        Else
            '他のモデル
            lblAmpModel.Text = "パラメータ"
            txtAmpModel.Text = ""
            txtAmpModel.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Derives the time step tperiod and its decimal count tdecimal. Single-variable mode 0 and
    ''' two-variable mode 1 use a step of 1. Otherwise column 1 (mode 0) or column 2 (mode 1) of
    ''' gs_data is read as a time axis, and every adjacent pair of filled cells must differ by the
    ''' same amount within 1e-8.
    ''' </summary>
    Private Function set_tperiod(ByVal mode As Integer) As Integer
        '記録間隔，記録間隔の精度を設定する．
        '返り値　０成功 １失敗
        'ただし，すべての変数を１つと見るモードmode=0,２変数に一つの変数を定め回帰と見るならmode=1;
        '記録間隔
        Dim j As Integer
        Dim i As Integer
        Dim mdata1 As Double
        Dim mdata2 As Double
        On Error GoTo baderror
        If gs_varnumber = 1 And mode = 0 Then
            '１変数で決める．すなわち３a、3b以外．
            tperiod = 1
        ElseIf gs_varnumber = 2 And mode = 1 Then
            '回帰で2変数に独立変数を持つ．
            tperiod = 1
        Else

            Dim vmode As Integer '変数部の位置

            If mode = 0 Then
                '３aｅ，ｂｒの内　１cols => 3aeｂｒ 1colsのとき 3cars
                vmode = 1
            Else
                '２cols => 3eｂ 2colsのとき 3cars
                vmode = 2
            End If

            '隣り合ったデータの差を求める．
            For i = 0 To gs_recnumber(0) - 2
                ' Blank cells are skipped, and the first adjacent pair with both cells filled sets
                ' the reference step; non-numeric text raises an error that lands in baderror. If
                ' no such pair exists, mdata1 stays 0, the check loop finds nothing, and tperiod
                ' ends as 0.
                If gs_data(i, vmode) <> "" And gs_data(i + 1, vmode) <> "" Then
                    mdata1 = gs_data(i + 1, vmode) - gs_data(i, vmode)
                    Exit For
                End If
            Next i
            For j = 0 To gs_recnumber(0) - 2
                '全体の差とを求め，等しいかをチェック,データがない場合は適当な数
                If gs_data(j, vmode) <> "" And gs_data(j + 1, vmode) <> "" Then
                    mdata2 = gs_data(j + 1, vmode) - gs_data(j, vmode)
                    If Abs(mdata1 - mdata2) > 0.00000001 Then
                        g_message = "時間軸の間隔が同じではありません。"
                        set_tperiod = 1
                        Exit Function

                    End If
                End If
            Next j
            ' Adding 1e-8 before truncating to five decimals absorbs floating error just below a
            ' value, e.g. 0.49999999999 becomes 0.50000000999, times 100000 is 50000.000999,
            ' truncated to 50000, giving 0.5.
            tperiod = Int((mdata1 + 0.00000001) * 100000) / 100000 'eg. mdata=11.999999
        End If

        ' tdecimal is the smallest i from 0 to 5 at which tperiod times 10^i lies within 1e-6 of
        ' an integer, e.g. 0.25 fails at i=0 and i=1 and gives 2; if no i passes, tdecimal keeps
        ' its previous value.
        For i = 0 To 5
            If Abs(tperiod * (10 ^ i) - CInt(tperiod * (10 ^ i))) < 0.0000001 * 10 Then
                tdecimal = i
                Exit For
            End If
        Next i

        set_tperiod = 0
        Exit Function
baderror:
        g_message = "時間間隔の設定に問題があります。(set_tperiod)"
        set_tperiod = 1
    End Function
End Class
