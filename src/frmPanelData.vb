' Fits a linear regression to panel data taken from the shared model arrays, then shows
' coefficients, predictions and residuals, or an observed-versus-predicted scatter plot, in shared
' result forms. Each button first calls stat_makedata(4) and then runs one of two estimators,
' picked by the radio buttons. set_panelreg2 handles records that carry an individual id and a
' time id in their first two columns. set_panelreg handles records stored individual by
' individual, with a fixed number of time points each. Both estimators leave their results in this
' form's private fields, and the display routines read those fields, so an estimator must run
' before every display. Fixed and time effects are removed by demeaning, and the coefficient
' covariance is a sandwich whose middle matrix groups residual scores by record, individual, time
' point or the whole sample.
Option Compare Text
Imports System.Math

Public Class frmPanelData
    '*****************************************************************
    '**  パネルデータ分析を行う
    '**  caption : パネルデータ
    '*****************************************************************

    ' constructor with original processing
    Sub New()

        Me.InitializeComponent()
        ' Creating the form shows it at once as a child of g_frmMDIAnalysis, so that MDI parent
        ' must already exist when New is called.
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()

    End Sub

    ''' <summary>
    ''' Number of individuals (nfix) and of time points (ntime). set_panelreg derives them from
    ''' txtTime and the record count, and set_panelreg2 counts distinct id values.
    ''' </summary>
    Private nfix As Integer
    Private ntime As Integer
    ''' <summary>
    ''' Indexed as (variable, individual, time). In set_panelreg2, cells that no record fills keep
    ''' the -9.99999999E+99 marker.
    ''' </summary>
    Private paneldata(,,) As Double
    ''' <summary>
    ''' The four check box states are held as 0 or 1 so they can be used directly as multipliers in
    ''' the demeaning and prediction formulas; fchk and tchk are also read by the display routines.
    ''' </summary>
    Private fchk As Integer
    Private tchk As Integer
    Private fcorr As Integer
    Private tcorr As Integer

    ''' <summary>
    ''' Transformed dependent variable, one entry per model record in record order.
    ''' </summary>
    Private ydata() As Double
    ''' <summary>
    ''' Regression coefficients: index 0 belongs to the constant regx column and the later indices
    ''' to the regressors. bspar holds the standardized versions.
    ''' </summary>
    Private bpar() As Double
    Private bspar() As Double
    ''' <summary>
    ''' Partial prediction for each record, formed from the slopes and the untransformed regressors,
    ''' without any intercept or effect.
    ''' </summary>
    Private yreg() As Double
    ''' <summary>
    ''' Sandwich covariance of bpar; its diagonal gives the standard errors that disp_panelreg
    ''' shows.
    ''' </summary>
    Private bcov(,) As Double
    ''' <summary>
    ''' Quadratic form of the slopes against the inverse of their covariance (fval) and the slope
    ''' count (dfr). Both are set only when fcorr and tcorr are not both 1.
    ''' </summary>
    Private fval As Double
    Private dfr As Integer
    ''' <summary>
    ''' Indexed by individual; each value is measured from fteffect.
    ''' </summary>
    Private feffect() As Double 'フィクスト効果
    Private teffect() As Double '時間効果
    Private fteffect As Double '定数
    ''' <summary>
    ''' tv comes from the raw dependent variable and ev from the transformed residuals; rv is tv
    ''' minus ev.
    ''' </summary>
    Private tv As Double '全変動
    Private rv As Double '回帰変動
    Private ev As Double '誤差変動
    ''' <summary>
    ''' Individual and time index of each record. Only set_panelreg2 fills them, and only the
    ''' id-column layout of the displays reads them.
    ''' </summary>
    Private ordf() As Integer
    Private ordt() As Integer

    ''' <summary>
    ''' Drops the shared reference once the form is disposed, so the global does not keep pointing
    ''' at a dead form.
    ''' </summary>
    Private Sub frmPanelData_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        'nullクリア
        g_frmPanelData = Nothing

    End Sub

    ''' <summary>
    ''' Opens the variable selection form through the shared g_frmSt_Set reference.
    ''' </summary>
    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click
        '-----------------------------
        '　変数選択フォーム呼び出し
        '-----------------------------
        g_frmSt_Set = New frmSt_Set()

    End Sub

    ''' <summary>
    ''' Places the form at the top of the MDI parent, against its right side with a 25 pixel margin.
    ''' </summary>
    Private Sub frmPanelData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

    End Sub

    ''' <summary>
    ''' Estimator for records stored individual by individual, ntime consecutive rows each, with
    ''' column 0 the dependent variable and columns 1 onward the regressors. Returns 0 on success.
    ''' On any failure it returns 1 with g_message set; this includes a matrix that mat_inv cannot
    ''' invert and any runtime error.
    ''' </summary>
    Private Function set_panelreg() As Integer
        '----------------------
        '　パネルデータ設定
        '　　　返り値      : 0/1(正常:0,異常:1)
        '　　　recnumber   : レコード数
        '----------------------
        On Error GoTo ErrorHandler

        Dim recnumber, i, j, k, solver, l, m As Integer
        Dim mm, nn, pp As Double
        Dim mdata(,) As Double
        Dim sdata() As Double
        Dim y2data(,) As Double
        Dim regx(,) As Double
        Dim bot(,) As Double
        Dim resid() As Double
        Dim rcsum() As Double
        Dim cx As Double

        ' Record count of the model data; every per-record array below is sized from it.
        recnumber = gs_recnumber(0)
        '-------------
        '　平均の計算
        '-------------
        ReDim gs_mean(gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            mm = 0
            For i = 0 To recnumber - 1
                mm = mm + gs_data(i, j)
            Next
            ' Division by recnumber assumes at least one record.
            gs_mean(j) = mm / recnumber
        Next

        '----------------------
        '　分散共分散行列の計算
        '----------------------
        ReDim gs_covar(gs_varnumber - 1, gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                nn = 0
                mm = 0
                pp = 0
                For k = 0 To recnumber - 1
                    pp = pp + gs_data(k, i) * gs_data(k, j)
                Next
                ' Sample covariance from sums of products: (sum x_i*x_j - n*mean_i*mean_j)/(n-1).
                ' For x = y = {1,2,3} this is 14/2 - 2*2*3/2 = 1.
                gs_covar(i, j) = pp / (recnumber - 1) - gs_mean(i) * gs_mean(j) * recnumber / (recnumber - 1)
            Next
        Next
        ' The boxes are read here, and only here, so the estimate and the later displays all use
        ' the same options.
        If chkFEffect.Checked = True Then
            fchk = 1
        Else
            fchk = 0
        End If
        If chkTEffect.Checked = True Then
            tchk = 1
        Else
            tchk = 0
        End If
        If chkFCorrel.Checked = True Then
            fcorr = 1
        Else
            fcorr = 0
        End If
        If chkTCorrel.Checked = True Then
            tcorr = 1
        Else
            tcorr = 0
        End If

        ' An empty time box aborts the estimate before any array is sized.
        If txtTime.Text = "" Then
            g_message = "時間数を設定して下さい。"
            GoTo ErrorHandler
        End If
        ' Val gives 0 for text that is not a number, and the integer division on the next line
        ' then raises an error that ErrorHandler catches.
        ntime = Val(txtTime.Text)
        nfix = recnumber \ ntime
        ' Records must split evenly into individuals. 12 records with ntime = 4 give nfix = 3,
        ' while 13 records are rejected.
        If recnumber Mod ntime <> 0 Then
            g_message = "データの個数が、個体数×時間数になっていません。"
            GoTo ErrorHandler
        End If

        ReDim paneldata(gs_varnumber - 1, nfix - 1, ntime - 1)
        ReDim mdata(gs_varnumber - 1, nfix - 1)
        ReDim y2data(gs_varnumber - 1, ntime - 1)
        ReDim sdata(gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            For i = 0 To nfix - 1
                For k = 0 To ntime - 1
                    ' Row of individual i at time k in individual-major order. With ntime = 4,
                    ' individual 2 at time 1 is row 9.
                    l = (ntime * i) + k
                    paneldata(j, i, k) = gs_data(l, j)
                Next
            Next
        Next
        ' Mean of each variable over time for each individual.
        For j = 0 To gs_varnumber - 1
            For i = 0 To nfix - 1
                mdata(j, i) = 0
                For k = 0 To ntime - 1
                    mdata(j, i) = mdata(j, i) + paneldata(j, i, k)
                Next
                mdata(j, i) = mdata(j, i) / ntime
            Next
        Next
        ' Mean of each variable over individuals for each time point.
        For j = 0 To gs_varnumber - 1
            For k = 0 To ntime - 1
                y2data(j, k) = 0
                For i = 0 To nfix - 1
                    y2data(j, k) = y2data(j, k) + paneldata(j, i, k)
                Next
                y2data(j, k) = y2data(j, k) / nfix
            Next
        Next
        ' Grand mean of each variable over all cells.
        For j = 0 To gs_varnumber - 1
            sdata(j) = 0
            For i = 0 To nfix - 1
                For k = 0 To ntime - 1
                    sdata(j) = sdata(j) + paneldata(j, i, k)
                Next
            Next
            sdata(j) = sdata(j) / nfix / ntime
        Next

        ReDim ydata(recnumber - 1)
        ReDim regx(recnumber - 1, gs_varnumber - 1)
        For i = 0 To nfix - 1
            For k = 0 To ntime - 1
                l = (ntime * i) + k
                ' Within transformation. The individual mean is subtracted when fchk is 1 and the
                ' time mean when tchk is 1. The grand mean is added back only when both are 1, so
                ' it is not removed twice. Column 0 of regx stays 1 to carry the intercept.
                ydata(l) = paneldata(0, i, k) - fchk * mdata(0, i) - tchk * y2data(0, k) + fchk * tchk * sdata(0)
                regx(l, 0) = 1
                For j = 1 To gs_varnumber - 1
                    regx(l, j) = paneldata(j, i, k) - fchk * mdata(j, i) - tchk * y2data(j, k) + fchk * tchk * sdata(j)
                Next
            Next
        Next

        '------------------------------------
        '　xの自乗和の逆行列(bot)とxの和(bot)
        '　　preset data:g_covar
        '　　used subroutine:minv,mdt
        '　　return data:bot,bp
        '　　Another return data:  scr
        '------------------------------------
        Dim bot2(,) As Double
        Dim bp2() As Double
        ReDim bot2(gs_varnumber - 1, gs_varnumber - 1)
        ReDim bp2(gs_varnumber - 1)
        ReDim bot(gs_varnumber - 1, gs_varnumber - 1)
        ReDim bpar(gs_varnumber - 1)
        ReDim bspar(gs_varnumber - 1)

        ReDim resid(recnumber - 1)
        ' bp2 = X'y and bot2 = X'X over the transformed data.
        For j = 0 To gs_varnumber - 1
            bp2(j) = 0
            For i = 0 To recnumber - 1
                bp2(j) = bp2(j) + regx(i, j) * ydata(i)
            Next
        Next
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                bot2(j, k) = 0
                For i = 0 To recnumber - 1
                    bot2(j, k) = bot2(j, k) + regx(i, j) * regx(i, k)
                Next
            Next
        Next
        ' A return of 0 from mat_inv counts as failure. A regressor that becomes all zeros after
        ' demeaning makes X'X singular.
        solver = mat_inv(bot2, gs_varnumber, bot)
        If solver = 0 Then
            GoTo ErrorHandler
        End If
        ' Least-squares coefficients b = (X'X)^-1 X'y.
        For j = 0 To gs_varnumber - 1
            bpar(j) = 0
            For k = 0 To gs_varnumber - 1
                bpar(j) = bpar(j) + bot(j, k) * bp2(k)
            Next
            If j = 0 Then
                bspar(j) = 0
            Else
                ' Standardized coefficient b_j*sd(x_j)/sd(y), taken from the diagonal of the raw
                ' covariance matrix. The intercept gets 0.
                bspar(j) = bpar(j) * (gs_covar(j, j)) ^ 0.5 / (gs_covar(0, 0)) ^ 0.5
            End If
        Next
        '---------------
        '　残差の計算
        '---------------
        ReDim rcsum(recnumber - 1)

        ' Residuals of the transformed model; the sandwich and ev below depend on them.
        For i = 0 To recnumber - 1
            rcsum(i) = 0
            For j = 0 To gs_varnumber - 1
                rcsum(i) = rcsum(i) + bpar(j) * regx(i, j)
            Next
            resid(i) = ydata(i) - rcsum(i)
        Next

        ReDim yreg(recnumber - 1)
        ' Slopes are applied to the raw regressor values in gs_data, and the intercept is left
        ' out. This lets the displays add either bpar(0) or the effects and fteffect themselves.
        For i = 0 To recnumber - 1
            yreg(i) = 0
            For j = 1 To gs_varnumber - 1
                yreg(i) = yreg(i) + bpar(j) * gs_data(i, j)
            Next
        Next

        Dim covdata(,) As Double
        ReDim covdata(gs_varnumber - 1, nfix - 1)
        Dim covdata2(,) As Double
        ReDim covdata2(gs_varnumber - 1, ntime - 1)
        Dim covdata3() As Double
        ReDim covdata3(gs_varnumber - 1)
        Dim u(,) As Double
        ReDim u(gs_varnumber - 1, gs_varnumber - 1)
        ReDim bcov(gs_varnumber - 1, gs_varnumber - 1)
        ' Score sums e*x grouped three ways: covdata per individual, scaled by 1/sqrt(ntime);
        ' covdata2 per time point, scaled by 1/sqrt(nfix); covdata3 over all records.
        For j = 0 To gs_varnumber - 1
            For i = 0 To nfix - 1
                covdata(j, i) = 0
                For k = 0 To ntime - 1
                    l = (ntime * i) + k
                    covdata(j, i) = covdata(j, i) + resid(l) * regx(l, j)
                Next
                covdata(j, i) = covdata(j, i) / (ntime ^ 0.5)
            Next

            For k = 0 To ntime - 1
                covdata2(j, k) = 0
                For i = 0 To nfix - 1
                    l = (ntime * i) + k
                    covdata2(j, k) = covdata2(j, k) + resid(l) * regx(l, j)
                Next
                covdata2(j, k) = covdata2(j, k) / (nfix ^ 0.5)
            Next

            covdata3(j) = 0
            For i = 0 To nfix - 1
                For k = 0 To ntime - 1
                    l = (ntime * i) + k
                    covdata3(j) = covdata3(j) + resid(l) * regx(l, j)
                Next
            Next
        Next

        ' Middle matrix U of the sandwich, with the form chosen by the two correlation boxes.
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                ' Both boxes: the outer product of the whole-sample score sum, times n.
                If fcorr = 1 And tcorr = 1 Then
                    u(j, k) = covdata3(j) * covdata3(k) * recnumber
                ElseIf fcorr = 1 And tcorr = 0 Then
                    u(j, k) = 0
                    For l = 0 To ntime - 1
                        u(j, k) = u(j, k) + covdata2(j, l) * covdata2(k, l)
                    Next
                    u(j, k) = u(j, k) * recnumber / (ntime - 1)
                ElseIf fcorr = 0 And tcorr = 1 Then
                    u(j, k) = 0
                    For l = 0 To nfix - 1
                        u(j, k) = u(j, k) + covdata(j, l) * covdata(k, l)
                    Next
                    u(j, k) = u(j, k) * recnumber / (nfix - 1)
                ElseIf fcorr = 0 And tcorr = 0 Then
                    u(j, k) = 0
                    For l = 0 To recnumber - 1
                        u(j, k) = u(j, k) + resid(l) ^ 2 * regx(l, j) * regx(l, k)
                    Next
                    u(j, k) = u(j, k) * recnumber / (recnumber - (gs_varnumber - 1) - 1)
                End If
            Next
        Next

        ' bcov = (X'X)^-1 U (X'X)^-1. bot serves in both positions because the inverse of the
        ' symmetric X'X is itself symmetric.
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                bcov(j, k) = 0
                For l = 0 To gs_varnumber - 1
                    For m = 0 To gs_varnumber - 1
                        bcov(j, k) = bcov(j, k) + bot(j, l) * bot(k, m) * u(l, m)
                    Next
                Next
            Next
        Next

        '------------------------------
        '　平方和、分散比、残差の保存
        '　　preset data:bp,s,vp
        '　　used subroutine:
        '　　return data:bp,s,vp
        '　　Another return data:resid, tv, rv, ev
        '------------------------------
        tv = gs_covar(0, 0) * (recnumber - 1)
        ' tv is the total sum of squares of the raw dependent variable, and ev is the sum of
        ' squared residuals of the transformed model. Their difference rv feeds the R^2 in
        ' disp_panelreg.
        cx = 0
        For i = 0 To recnumber - 1
            cx = cx + resid(i) ^ 2
        Next
        ev = cx
        rv = tv - ev

        ReDim feffect(nfix - 1)
        ReDim teffect(ntime - 1)
        ' Overall constant: grand mean of y minus the slopes times the grand means of the
        ' regressors.
        mm = 0
        For j = 1 To gs_varnumber - 1
            mm = mm + bpar(j) * sdata(j)
        Next
        fteffect = sdata(0) - mm

        ' Each individual's effect is its mean of y, less the slopes times its regressor means,
        ' less fteffect. Mean y 10, one slope 2, mean x 3 and fteffect 1 give 10 - 6 - 1 = 3.
        For i = 0 To nfix - 1
            mm = 0
            For j = 1 To gs_varnumber - 1
                mm = mm + bpar(j) * mdata(j, i)
            Next
            feffect(i) = (mdata(0, i) - mm) - fteffect
        Next

        ' Time effects are built the same way from the per-time means.
        For k = 0 To ntime - 1
            mm = 0
            For j = 1 To gs_varnumber - 1
                mm = mm + bpar(j) * y2data(j, k)
            Next
            teffect(k) = (y2data(0, k) - mm) - fteffect
        Next

        '------------------------------
        '　共分散行列の逆行列の計算
        '　　preset data:c,covar
        '　　used subroutine:minv,det
        '　　return data:fval,dfr
        '　　Another return data:
        '------------------------------
        Dim bcovi(,) As Double
        Dim bceov(,) As Double
        ReDim bcovi(gs_varnumber - 2, gs_varnumber - 2)
        ReDim bceov(gs_varnumber - 2, gs_varnumber - 2)

        ' Only when the two correlation boxes are not both checked: the slope block of bcov,
        ' without the intercept row and column, is inverted and fval = b' V^-1 b is formed over
        ' dfr slopes. Otherwise fval and dfr keep the values of the previous run.
        If fcorr * tcorr = 0 Then
            For i = 0 To gs_varnumber - 2
                For j = 0 To gs_varnumber - 2
                    bceov(i, j) = bcov(i + 1, j + 1)
                Next
            Next
            solver = mat_inv(bceov, gs_varnumber - 1, bcovi)
            If solver = 0 Then
                GoTo ErrorHandler
            End If
            fval = 0

            For i = 0 To gs_varnumber - 2
                For j = 0 To gs_varnumber - 2
                    fval = fval + bpar(i + 1) * bcovi(i, j) * bpar(j + 1)
                Next
            Next
            dfr = gs_varnumber - 1
        End If


        Return (0)

' Every failure, from a GoTo or from a runtime error, ends here, and this generic message replaces
' any text set earlier.
ErrorHandler:
        g_message = "パネルデータ回帰分析の計算に問題があります。(set_panelreg)"
        Return (1)

    End Function

    ''' <summary>
    ''' Estimator for records that carry an individual id in column 0 and a time id in column 1,
    ''' with the dependent variable in column 2 and regressors after it. Records may come in any
    ''' order, and an individual need not appear at every time point. Return convention and error
    ''' handling match set_panelreg.
    ''' </summary>
    Private Function set_panelreg2() As Integer
        '----------------------
        '　パネルデータ設定
        '　　　返り値      : 0/1(正常:0,異常:1)
        '　　　recnumber   : レコード数
        '----------------------
        On Error GoTo ErrorHandler

        Dim recnumber, i, j, k, solver, l, m As Integer
        Dim mm, nn, pp As Double
        Dim g_mean() As Double
        Dim g_covar(,) As Double
        Dim mdata(,) As Double
        Dim sdata() As Double
        Dim y2data(,) As Double
        Dim regx(,) As Double
        Dim bot(,) As Double
        Dim resid() As Double
        Dim rcsum() As Double
        Dim cx As Double

        recnumber = gs_recnumber(0)
        Dim nx, ncx, ncy As Integer
        ' nx counts the dependent variable plus the regressors, that is, every column after the
        ' two ids.
        nx = gs_varnumber - 2
        Dim fordata() As Integer
        Dim forname() As String
        Dim tordata() As Integer
        Dim torname() As String
        ReDim fordata(recnumber - 1)
        ReDim forname(recnumber - 1)
        ReDim tordata(recnumber - 1)
        ReDim torname(recnumber - 1)
        Dim ww, zz As Integer
        ' One pass collects the distinct individual ids and time ids in first-seen order, using a
        ' linear search, and counts the records for each. Ids 5, 5, 7 give forname {5,7}, fordata
        ' {2,1} and ww = 2.
        For i = 0 To recnumber - 1
            If i = 0 Then
                forname(0) = gs_data(i, 0)
                fordata(0) = 1
                ww = 1
                torname(0) = gs_data(i, 1)
                tordata(0) = 1
                zz = 1
            Else
                k = 0
                For j = 0 To ww - 1
                    If forname(j) = gs_data(i, 0) Then
                        fordata(j) = fordata(j) + 1
                        k = 1
                        Exit For
                    End If
                Next j
                If k = 0 Then
                    forname(ww) = gs_data(i, 0)
                    fordata(ww) = 1
                    ww = ww + 1
                End If
                l = 0
                For j = 0 To zz - 1
                    If torname(j) = gs_data(i, 1) Then
                        tordata(j) = tordata(j) + 1
                        l = 1
                        Exit For
                    End If
                Next j
                If l = 0 Then
                    torname(zz) = gs_data(i, 1)
                    tordata(zz) = 1
                    zz = zz + 1
                End If
            End If
        Next i

        '-------------
        '　平均の計算
        '-------------
        ReDim g_mean(nx - 1)
        For j = 0 To nx - 1
            mm = 0
            For i = 0 To recnumber - 1
                mm = mm + gs_data(i, j + 2)
            Next
            g_mean(j) = mm / recnumber
        Next

        '----------------------
        '　分散共分散行列の計算
        '----------------------
        ReDim g_covar(nx - 1, nx - 1)
        ' Covariance over columns 2 onward, so g_covar(0,0) is the variance of the dependent
        ' variable.
        For i = 0 To nx - 1
            For j = 0 To nx - 1
                nn = 0
                mm = 0
                pp = 0
                For k = 0 To recnumber - 1
                    pp = pp + gs_data(k, i + 2) * gs_data(k, j + 2)
                Next
                g_covar(i, j) = pp / (recnumber - 1) - g_mean(i) * g_mean(j) * recnumber / (recnumber - 1)
            Next
        Next
        If chkFEffect.Checked = True Then
            fchk = 1
        Else
            fchk = 0
        End If
        If chkTEffect.Checked = True Then
            tchk = 1
        Else
            tchk = 0
        End If
        If chkFCorrel.Checked = True Then
            fcorr = 1
        Else
            fcorr = 0
        End If
        If chkTCorrel.Checked = True Then
            tcorr = 1
        Else
            tcorr = 0
        End If

        ' Time and individual counts come from the distinct ids; txtTime plays no part here.
        ntime = zz
        nfix = ww

        ReDim paneldata(nx - 1, nfix - 1, ntime - 1)
        ReDim mdata(nx - 1, nfix - 1)
        ReDim y2data(nx - 1, ntime - 1)
        ReDim sdata(nx - 1)
        ReDim ordf(recnumber - 1)
        ReDim ordt(recnumber - 1)
        For j = 0 To nx - 1
            For i = 0 To nfix - 1
                For k = 0 To ntime - 1
                    ' Fill every cell with the marker value first, so the means below can skip
                    ' cells that no record reaches.
                    paneldata(j, i, k) = -9.99999999E+99
                Next
            Next
        Next
        ' Each record is placed in its (individual, time) cell, and the cell indices are kept in
        ' ordf and ordt. A later record with the same id pair overwrites the cell value, while the
        ' id counts still include both records.
        For i = 0 To recnumber - 1
            ncx = -1
            ncy = -1
            For j = 0 To nfix - 1
                If gs_data(i, 0) = forname(j) Then
                    ncx = j
                    Exit For
                End If
            Next j
            For j = 0 To ntime - 1
                If gs_data(i, 1) = torname(j) Then
                    ncy = j
                    Exit For
                End If
            Next j
            For j = 0 To nx - 1
                paneldata(j, ncx, ncy) = gs_data(i, j + 2)
            Next
            ordf(i) = ncx
            ordt(i) = ncy
        Next
        For j = 0 To nx - 1
            For i = 0 To nfix - 1
                mdata(j, i) = 0
                For k = 0 To ntime - 1
                    If paneldata(j, i, k) <> -9.99999999E+99 Then
                        mdata(j, i) = mdata(j, i) + paneldata(j, i, k)
                    End If
                Next
                ' Divided by the individual's record count, not by ntime, so missing time points
                ' do not pull the mean toward zero.
                mdata(j, i) = mdata(j, i) / fordata(i)
            Next
        Next
        For j = 0 To nx - 1
            For k = 0 To ntime - 1
                y2data(j, k) = 0
                For i = 0 To nfix - 1
                    If paneldata(j, i, k) <> -9.99999999E+99 Then
                        y2data(j, k) = y2data(j, k) + paneldata(j, i, k)
                    End If
                Next
                ' Same for time means, which divide by the number of records at that time point.
                y2data(j, k) = y2data(j, k) / tordata(k)
            Next
        Next
        For j = 0 To nx - 1
            sdata(j) = 0
            For i = 0 To nfix - 1
                For k = 0 To ntime - 1
                    If paneldata(j, i, k) <> -9.99999999E+99 Then
                        sdata(j) = sdata(j) + paneldata(j, i, k)
                    End If
                Next
            Next
            ' Grand mean over all records, since the marker cells were skipped.
            sdata(j) = sdata(j) / recnumber
        Next

        ReDim ydata(recnumber - 1)
        ReDim regx(recnumber - 1, nx - 1)
        ' Same transformation as set_panelreg. Each record's means are looked up through ordf and
        ' ordt, so rows keep the input order.
        For i = 0 To recnumber - 1
            ydata(i) = paneldata(0, ordf(i), ordt(i)) - fchk * mdata(0, ordf(i)) - tchk * y2data(0, ordt(i)) + fchk * tchk * sdata(0)
            regx(i, 0) = 1
            For j = 1 To nx - 1
                regx(i, j) = paneldata(j, ordf(i), ordt(i)) - fchk * mdata(j, ordf(i)) - tchk * y2data(j, ordt(i)) + fchk * tchk * sdata(j)
            Next
        Next

        '------------------------------------
        '　xの自乗和の逆行列(bot)とxの和(bot)
        '　　preset data:g_covar
        '　　used subroutine:minv,mdt
        '　　return data:bot,bp
        '　　Another return data:  scr
        '------------------------------------
        Dim bot2(,) As Double
        Dim bp2() As Double
        ReDim bot2(nx - 1, nx - 1)
        ReDim bp2(nx - 1)
        ReDim bot(nx - 1, nx - 1)
        ReDim bpar(nx - 1)
        ReDim bspar(nx - 1)

        ReDim resid(recnumber - 1)
        For j = 0 To nx - 1
            bp2(j) = 0
            For i = 0 To recnumber - 1
                bp2(j) = bp2(j) + regx(i, j) * ydata(i)
            Next
        Next
        For j = 0 To nx - 1
            For k = 0 To nx - 1
                bot2(j, k) = 0
                For i = 0 To recnumber - 1
                    bot2(j, k) = bot2(j, k) + regx(i, j) * regx(i, k)
                Next
            Next
        Next
        ' A return of 0 means X'X could not be inverted and the estimate stops.
        solver = mat_inv(bot2, nx, bot)
        If solver = 0 Then
            GoTo ErrorHandler
        End If
        For j = 0 To nx - 1
            bpar(j) = 0
            For k = 0 To nx - 1
                bpar(j) = bpar(j) + bot(j, k) * bp2(k)
            Next
            If j = 0 Then
                bspar(j) = 0
            Else
                ' Uses the local covariance of the non-id columns, so index j lines up with
                ' bpar(j).
                bspar(j) = bpar(j) * (g_covar(j, j)) ^ 0.5 / (g_covar(0, 0)) ^ 0.5
            End If
        Next
        '---------------
        '　残差の計算
        '---------------
        ReDim rcsum(recnumber - 1)

        For i = 0 To recnumber - 1
            rcsum(i) = 0
            For j = 0 To nx - 1
                rcsum(i) = rcsum(i) + bpar(j) * regx(i, j)
            Next
            resid(i) = ydata(i) - rcsum(i)
        Next

        ReDim yreg(recnumber - 1)
        For i = 0 To recnumber - 1
            yreg(i) = 0
            For j = 1 To nx - 1
                ' Regressor j sits in gs_data column j + 2 because of the two id columns.
                yreg(i) = yreg(i) + bpar(j) * gs_data(i, j + 2)
            Next
        Next

        Dim covdata(,) As Double
        ReDim covdata(nx - 1, nfix - 1)
        Dim covdata2(,) As Double
        ReDim covdata2(nx - 1, ntime - 1)
        Dim covdata3() As Double
        ReDim covdata3(nx - 1)
        Dim u(,) As Double
        ReDim u(nx - 1, nx - 1)
        ReDim bcov(nx - 1, nx - 1)
        For j = 0 To nx - 1
            For i = 0 To nfix - 1
                covdata(j, i) = 0
            Next
            For k = 0 To ntime - 1
                covdata2(j, k) = 0
            Next
            covdata3(j) = 0
        Next
        ' One pass over the records adds each score e*x to its individual sum, its time sum and
        ' the total. The square-root scaling follows in the next loop.
        For j = 0 To nx - 1
            For l = 0 To recnumber - 1
                covdata(j, ordf(l)) = covdata(j, ordf(l)) + resid(l) * regx(l, j)
                covdata2(j, ordt(l)) = covdata2(j, ordt(l)) + resid(l) * regx(l, j)
                covdata3(j) = covdata3(j) + resid(l) * regx(l, j)
            Next
        Next

        For j = 0 To nx - 1
            For i = 0 To nfix - 1
                covdata(j, i) = covdata(j, i) / (ntime ^ 0.5)
            Next
            For k = 0 To ntime - 1
                covdata2(j, k) = covdata2(j, k) / (nfix ^ 0.5)
            Next
        Next

        ' Same four cases as set_panelreg, with nfix and ntime being the distinct id counts.
        For j = 0 To nx - 1
            For k = 0 To nx - 1
                If fcorr = 1 And tcorr = 1 Then
                    u(j, k) = covdata3(j) * covdata3(k) * recnumber
                ElseIf fcorr = 1 And tcorr = 0 Then
                    u(j, k) = 0
                    For l = 0 To ntime - 1
                        u(j, k) = u(j, k) + covdata2(j, l) * covdata2(k, l)
                    Next
                    u(j, k) = u(j, k) * recnumber / (ntime - 1)
                ElseIf fcorr = 0 And tcorr = 1 Then
                    u(j, k) = 0
                    For l = 0 To nfix - 1
                        u(j, k) = u(j, k) + covdata(j, l) * covdata(k, l)
                    Next
                    u(j, k) = u(j, k) * recnumber / (nfix - 1)
                ElseIf fcorr = 0 And tcorr = 0 Then
                    u(j, k) = 0
                    For l = 0 To recnumber - 1
                        u(j, k) = u(j, k) + resid(l) ^ 2 * regx(l, j) * regx(l, k)
                    Next
                    u(j, k) = u(j, k) * recnumber / (recnumber - (nx - 1) - 1)
                End If
            Next
        Next

        For j = 0 To nx - 1
            For k = 0 To nx - 1
                bcov(j, k) = 0
                For l = 0 To nx - 1
                    For m = 0 To nx - 1
                        bcov(j, k) = bcov(j, k) + bot(j, l) * bot(k, m) * u(l, m)
                    Next
                Next
            Next
        Next

        '------------------------------
        '　平方和、分散比、残差の保存
        '　　preset data:bp,s,vp
        '　　used subroutine:
        '　　return data:bp,s,vp
        '　　Another return data:resid, tv, rv, ev
        '------------------------------
        tv = g_covar(0, 0) * (recnumber - 1)
        ' Sums of squares follow set_panelreg; tv comes from the variance of column 2.
        cx = 0
        For i = 0 To recnumber - 1
            cx = cx + resid(i) ^ 2
        Next
        ev = cx
        rv = tv - ev

        ReDim feffect(nfix - 1)
        ReDim teffect(ntime - 1)
        mm = 0
        For j = 1 To nx - 1
            mm = mm + bpar(j) * sdata(j)
        Next
        fteffect = sdata(0) - mm

        For i = 0 To nfix - 1
            mm = 0
            For j = 1 To nx - 1
                mm = mm + bpar(j) * mdata(j, i)
            Next
            feffect(i) = (mdata(0, i) - mm) - fteffect
        Next

        For k = 0 To ntime - 1
            mm = 0
            For j = 1 To nx - 1
                mm = mm + bpar(j) * y2data(j, k)
            Next
            teffect(k) = (y2data(0, k) - mm) - fteffect
        Next

        '------------------------------
        '　共分散行列の逆行列の計算
        '　　preset data:c,covar
        '　　used subroutine:minv,det
        '　　return data:fval,dfr
        '　　Another return data:
        '------------------------------
        Dim bcovi(,) As Double
        Dim bceov(,) As Double
        ReDim bcovi(nx - 2, nx - 2)
        ReDim bceov(nx - 2, nx - 2)

        ' As in set_panelreg, fval and dfr are updated only when the two correlation boxes are not
        ' both checked.
        If fcorr * tcorr = 0 Then
            For i = 0 To nx - 2
                For j = 0 To nx - 2
                    bceov(i, j) = bcov(i + 1, j + 1)
                Next
            Next
            solver = mat_inv(bceov, nx - 1, bcovi)
            If solver = 0 Then
                GoTo ErrorHandler
            End If
            fval = 0

            For i = 0 To nx - 2
                For j = 0 To nx - 2
                    fval = fval + bpar(i + 1) * bcovi(i, j) * bpar(j + 1)
                Next
            Next
            dfr = nx - 1
        End If


        Return (0)

ErrorHandler:
        g_message = "パネルデータ回帰分析の計算に問題があります。(set_panelreg2)"
        Return (1)

    End Function

    ''' <summary>
    ''' Builds the observed-versus-predicted scatter plot from a fresh estimate.
    ''' </summary>
    Private Sub cmdScat_Click(sender As Object, e As EventArgs) Handles cmdScat.Click
        '-----------------------------
        ' 散布図
        '-----------------------------
        On Error GoTo ErrorHandler

        g_message = "処理に問題があります。"
        Dim solver, rownumber As Integer

        ' モデルデータ作成
        solver = stat_makedata(4)
        ' A return of 1 from stat_makedata stops before any estimate.
        If solver = 1 Then
            GoTo ErrorHandler
        End If

        ' The estimator must match the layout that the fill loop below assumes.
        If rdbData1.Checked = True Then
            solver = set_panelreg2()
            If solver = 1 Then
                GoTo ErrorHandler
            End If
        Else
            solver = set_panelreg()
            If solver = 1 Then
                GoTo ErrorHandler
            End If
        End If
        Dim i, j, k As Integer
        Dim data As Double
        rownumber = gs_recnumber(0)
        g_resgraphcaption = "散布図（実測値／予測値）"
        g_graphtype = 1
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ' Row 0 of the graph array stays empty and records start at row 1. Column 0 holds the
        ' record name, column 1 the prediction and column 2 the observed value.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        If rdbData1.Checked = True Then
            For i = 0 To rownumber - 1
                g_resgraphdata(i + 1, 0) = gs_recname1(i)
                ' Full prediction is yreg plus the chosen effects and fteffect; with no effect the
                ' intercept bpar(0) takes their place. With yreg 5, fixed effect 1, time effect
                ' -0.5 and fteffect 2, both boxes give 7.5 and the fixed box alone gives 8.
                If fchk = 1 Or tchk = 1 Then
                    data = yreg(i) + fchk * feffect(ordf(i)) + tchk * teffect(ordt(i)) + fteffect
                Else
                    data = yreg(i) + bpar(0)
                End If
                g_resgraphdata(i + 1, 1) = data
                ' In the id layout the observed dependent variable is column 2.
                g_resgraphdata(i + 1, 2) = gs_data(i, 2)
            Next
        Else
            For j = 0 To nfix - 1
                For k = 0 To ntime - 1
                    ' i steps through 0 to recnumber-1 in row order, while j and k give the
                    ' individual and time point of that row.
                    i = ntime * j + k
                    g_resgraphdata(i + 1, 0) = gs_recname1(i)
                    If fchk = 1 Or tchk = 1 Then
                        data = yreg(i) + fchk * feffect(j) + tchk * teffect(k) + fteffect
                    Else
                        data = yreg(i) + bpar(0)
                    End If
                    g_resgraphdata(i + 1, 1) = data
                    ' In this layout the observed dependent variable is column 0.
                    g_resgraphdata(i + 1, 2) = gs_data(i, 0)
                Next
            Next
        End If

        ' 共通設定フォームのインスタンス作成
        If IsNothing(g_frmResultGraph) = False Then
            ' Replaces any open graph window. The new one is created only after all g_resgraph
            ' globals are filled.
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Return

ErrorHandler:
        ' Shows whatever g_message holds; a failing estimator replaces the generic text with its
        ' own.
        MsgBox(g_message, vbExclamation)

    End Sub

    ''' <summary>
    ''' Same preparation as cmdScat; afterwards predictions and residuals go to a result grid.
    ''' </summary>
    Private Sub cmdZan_Click(sender As Object, e As EventArgs) Handles cmdZan.Click
        '-----------------------------
        ' 予測値・残差
        '-----------------------------
        On Error GoTo ErrorHandler

        g_message = "処理に問題があります。"
        Dim solver As Integer

        ' モデルデータ作成
        solver = stat_makedata(4)
        If solver = 1 Then
            GoTo ErrorHandler
        End If

        If rdbData1.Checked = True Then
            solver = set_panelreg2()
            If solver = 1 Then
                GoTo ErrorHandler
            End If
        Else
            solver = set_panelreg()
            If solver = 1 Then
                GoTo ErrorHandler
            End If
        End If

        '-----------
        '　結果の出力
        '----------
        solver = disp_panelzan()
        ' Display errors are reported with the message disp_panelzan sets.
        If solver = 1 Then
            GoTo ErrorHandler
        End If

        Return

ErrorHandler:
        MsgBox(g_message, vbExclamation)

    End Sub

    ''' <summary>
    ''' Writes each record's partial prediction, effects, constant, full prediction and residual to
    ''' g_resgriddata. startcol 2 shifts the result columns right to make room for the two id
    ''' columns in the id layout. Returns 0 or 1 like the estimators.
    ''' </summary>
    Private Function disp_panelzan() As Integer
        '---------------------------------
        ' パネルデータの結果を出力する
        '   　　　返り値      0/1 (0:正常終了 1:異常終了)
        '---------------------------------
        On Error GoTo ErrorHandler

        g_message = "処理できません。"
        Dim recnumber, i, j, t, startcol, k As Integer
        Dim dt As Double

        recnumber = gs_recnumber(0)
        ' The grid has one row per row of the current data sheet, which can be more than the
        ' number of model records.
        g_resgridrow = g_rownumber(g_currentpage)
        If rdbData1.Checked = True Then
            startcol = 2
        Else
            startcol = 0
        End If
        g_resgridcol = 7 + startcol
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        If startcol = 2 Then
            g_resgriddata(0, 1) = gs_varname(0)
            g_resgriddata(0, 2) = gs_varname(1)
        End If
        g_resgriddata(0, startcol + 1) = "実測値"
        g_resgriddata(0, startcol + 2) = "部分予測値"
        g_resgriddata(0, startcol + 3) = "固定効果"
        g_resgriddata(0, startcol + 4) = "時間効果"
        g_resgriddata(0, startcol + 5) = "定数"
        g_resgriddata(0, startcol + 6) = "予測値"
        g_resgriddata(0, startcol + 7) = "残差"
        Dim jordata As Integer

        If rdbData1.Checked = True Then
            jordata = 0
            ' Walks every sheet row. g_varselect(i) = 1 marks rows that entered the model data,
            ' and jordata counts them, so jordata indexes yreg, ordf, ordt and gs_data. If sheet
            ' rows 0, 1 and 3 are selected, sheet row 3 uses model record 2.
            For i = 0 To g_rownumber(g_currentpage) - 1
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                ' Ids and the observed value are copied from the sheet through the column numbers
                ' in gs_vardata.
                g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
                g_resgriddata(i + 1, 2) = g_grid(g_currentpage, i + 1, gs_vardata(1))
                g_resgriddata(i + 1, 3) = g_grid(g_currentpage, i + 1, gs_vardata(2))
                If g_varselect(i) = 1 Then
                    g_resgriddata(i + 1, 4) = yreg(jordata)
                    If fchk = 1 Then
                        ' Effects are shown only for the options that were on; otherwise 0 is
                        ' written.
                        g_resgriddata(i + 1, 5) = Format(feffect(ordf(jordata)), "")
                    Else
                        g_resgriddata(i + 1, 5) = Format(0, "")
                    End If
                    If tchk = 1 Then
                        g_resgriddata(i + 1, 6) = Format(teffect(ordt(jordata)), "")
                    Else
                        g_resgriddata(i + 1, 6) = Format(0, "")
                    End If
                    If fchk = 1 Or tchk = 1 Then
                        ' The constant column shows fteffect when any effect is on, and bpar(0)
                        ' otherwise, matching the prediction formula below.
                        g_resgriddata(i + 1, 7) = Format(fteffect, "")
                    Else
                        g_resgriddata(i + 1, 7) = Format(bpar(0), "")
                    End If
                    If fchk = 1 Or tchk = 1 Then
                        dt = yreg(jordata) + fchk * feffect(ordf(jordata)) + tchk * teffect(ordt(jordata)) + fteffect
                    Else
                        dt = yreg(jordata) + bpar(0)
                    End If
                    g_resgriddata(i + 1, 8) = Format(dt, "")
                    ' Residual is the model's dependent variable, in gs_data column 2, minus the
                    ' full prediction.
                    g_resgriddata(i + 1, 9) = Format(gs_data(jordata, 2) - dt, "")
                    jordata = jordata + 1
                Else
                    ' Rows left out of the model get blank result cells.
                    For t = 4 To 9
                        g_resgriddata(i + 1, t) = ""
                    Next
                End If
            Next
        Else
            If rdbData2.Checked = True Then
                For j = 0 To nfix - 1
                    For k = 0 To ntime - 1
                        ' Records are in individual-major order, so row i belongs to individual j
                        ' at time point k.
                        i = ntime * j + k
                        g_resgriddata(i + 1, 0) = Format(gs_recname1(i), "")
                        g_resgriddata(i + 1, 1) = Format(gs_data(i, 0), "")
                        g_resgriddata(i + 1, 2) = Format(yreg(i), "")
                        If fchk = 1 Then
                            g_resgriddata(i + 1, 3) = Format(feffect(j), "")
                        Else
                            g_resgriddata(i + 1, 3) = Format(0, "")
                        End If
                        If tchk = 1 Then
                            g_resgriddata(i + 1, 4) = Format(teffect(k), "")
                        Else
                            g_resgriddata(i + 1, 4) = Format(0, "")
                        End If
                        If fchk = 1 Or tchk = 1 Then
                            g_resgriddata(i + 1, 5) = Format(fteffect, "")
                        Else
                            g_resgriddata(i + 1, 5) = Format(bpar(0), "")
                        End If
                        If fchk = 1 Or tchk = 1 Then
                            dt = yreg(i) + fchk * feffect(j) + tchk * teffect(k) + fteffect
                        Else
                            dt = yreg(i) + bpar(0)
                        End If
                        g_resgriddata(i + 1, 6) = Format(dt, "")
                        ' Residual is the observed value in gs_data column 0 minus the full
                        ' prediction.
                        g_resgriddata(i + 1, 7) = Format(gs_data(i, 0) - dt, "")
                    Next
                Next
            End If
        End If

        g_resgridautodecimal = False
        g_resgridcaption = "予測値と残差"
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2 + startcol, g_resgridrow, 7 + startcol, "0.0000")

        Return (0)

ErrorHandler:
        g_message = "結果のグリッド表示に問題があります。(disp_panelzan)"
        Return (1)

    End Function

    ''' <summary>
    ''' Builds the coefficient table: one row per regressor, then the intercept, then a row with R
    ''' and R^2. It relies on the fields the last estimator left.
    ''' </summary>
    Private Function disp_panelreg() As Integer
        '---------------------------------
        ' パネルデータの結果を出力する
        '   　　　返り値      0/1 (0:正常終了 1:異常終了)
        '---------------------------------
        On Error GoTo ErrorHandler

        g_message = "処理できません。"
        Dim recnumber, i, j, startcol As Integer
        Dim dt, tc, pp, rr, dr As Double

        ' j equals the length of bpar: nx in the id layout, gs_varnumber otherwise. startcol skips
        ' the id names in gs_varname.
        If rdbData1.Checked = True Then
            j = gs_varnumber - 2
            startcol = 2
        ElseIf rdbData2.Checked = True Then
            j = gs_varnumber
            startcol = 0
        End If
        recnumber = gs_recnumber(0)
        ' R^2 is rv/tv and R is its square root.
        rr = rv / tv
        dr = (rr) ^ 0.5

        ' Rows 1 to j-1 hold the slopes, row j the intercept and row j+1 the R values. The corner
        ' cell carries the dependent variable's name.
        g_resgridrow = j + 1
        g_resgridcol = 7
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = gs_varname(startcol)
        For i = 1 To j - 1
            g_resgriddata(i, 0) = gs_varname(i + startcol)
        Next
        g_resgriddata(j, 0) = "切片"
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "標準誤差"
        g_resgriddata(0, 4) = "z統計量"
        g_resgriddata(0, 5) = "確率値"
        ' With gs_sigvalue = 0.05 the headers read 95.0%下限 and 95.0%上限.
        g_resgriddata(0, 6) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 7) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"

        ' Standard errors come from the sandwich diagonal. A coefficient of 0.8 with variance 0.04
        ' gives an error of 0.2 and z = 4.
        For i = 1 To j - 1
            tc = (bcov(i, i)) ^ 0.5
            dt = bpar(i) / tc
            g_resgriddata(i, 1) = Format(bpar(i), "")
            g_resgriddata(i, 2) = Format(bspar(i), "")
            g_resgriddata(i, 3) = Format(tc, "")
            g_resgriddata(i, 4) = Format(dt, "")
            ' When gs_signif is 0 or 2 the value from pnorm_dist(|z|) is doubled; any other
            ' setting uses it as it is.
            If gs_signif = 0 Or gs_signif = 2 Then
                pp = 2 * pnorm_dist(Abs(dt))
            Else
                pp = pnorm_dist(Abs(dt))
            End If
            g_resgriddata(i, 5) = Format(pp, "")
            ' Both limits use the same half-width, vnorm_dist(gs_sigvalue / 2) times the standard
            ' error.
            g_resgriddata(i, 6) = bpar(i) - vnorm_dist(gs_sigvalue / 2) * tc
            g_resgriddata(i, 7) = bpar(i) + vnorm_dist(gs_sigvalue / 2) * tc
        Next
        ' The intercept row uses bpar(0) and bcov(0,0) the same way, and its standardized value is
        ' always 0.
        tc = (bcov(0, 0)) ^ 0.5
        dt = bpar(0) / tc
        g_resgriddata(j, 1) = Format(bpar(0), "")
        g_resgriddata(j, 2) = Format(bspar(0), "")
        g_resgriddata(j, 3) = Format(tc, "")
        g_resgriddata(j, 4) = Format(dt, "")
        If gs_signif = 0 Or gs_signif = 2 Then
            pp = 2 * pnorm_dist(Abs(dt))
        Else
            pp = pnorm_dist(Abs(dt))
        End If
        g_resgriddata(j, 5) = Format(pp, "")
        g_resgriddata(j, 6) = bpar(0) - vnorm_dist(gs_sigvalue / 2) * tc
        g_resgriddata(j, 7) = bpar(0) + vnorm_dist(gs_sigvalue / 2) * tc
        ' Final row: R in column 1 and R^2 in column 3, each after its label.
        g_resgriddata(g_resgridrow, 0) = "R"
        g_resgriddata(g_resgridrow, 1) = Format(dr, "")
        g_resgriddata(g_resgridrow, 2) = "R^2"
        g_resgriddata(g_resgridrow, 3) = Format(rr, "")

        g_resgridautodecimal = False
        g_resgridcaption = "偏回帰係数と検定"
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow - 1, 7, "0.0000")
        g_frmResultGrid.set_format(g_resgridrow, 1, g_resgridrow, 7, "0.000")


        Return (0)

ErrorHandler:
        g_message = "結果のグリッド表示に問題があります。(disp_panelreg)"
        Return (1)

    End Function

    ''' <summary>
    ''' Runs the chosen estimator and shows the coefficient table. With neither radio button checked
    ''' no estimate runs, and disp_panelreg reads the fields of the last run.
    ''' </summary>
    Private Sub cmdReg_Click(sender As Object, e As EventArgs) Handles cmdReg.Click
        '-----------------------------
        ' パネルデータ回帰
        '-----------------------------
        On Error GoTo ErrorHandler

        g_message = "処理に問題があります。"
        Dim solver As Integer

        ' モデルデータ作成
        solver = stat_makedata(4)
        ' A return of 1 from stat_makedata stops before any estimate.
        If solver = 1 Then
            GoTo ErrorHandler
        End If

        '-------------
        '　回帰分析
        '-------------
        If rdbData1.Checked = True Then
            solver = set_panelreg2()
            If solver = 1 Then
                GoTo ErrorHandler
            End If
        ElseIf rdbData2.Checked = True Then
            solver = set_panelreg()
            If solver = 1 Then
                GoTo ErrorHandler
            End If
        End If
        '-----------
        '　結果の出力
        '------------
        solver = disp_panelreg()
        If solver = 1 Then
            GoTo ErrorHandler
        End If

        Return

ErrorHandler:
        ' Reports the message left in g_message by whichever step failed.
        MsgBox(g_message, vbExclamation)

    End Sub
End Class
