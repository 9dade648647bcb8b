' Runs a two-stage instrumental-variable regression with heteroskedasticity-robust standard errors
' on the data prepared by stat_makedata, and shows the results through the shared result grid,
' text and graph forms. Each result button reruns the chain from the start. read_data sorts the
' columns of gs_data by name prefix, and first_reg regresses each endogenous variable on the
' instruments and exogenous variables. set_ivreg then regresses the dependent variable on those
' first-stage fits plus the exogenous variables, and set_overindent regresses the IV residuals on
' the instruments to test over-identification. Each step reads the class fields the previous one
' filled, so the call order must be kept; a failing helper returns 1 after writing its own text
' into g_message, which the button's MsgBox then shows.
Option Compare Text
Public Class frmIVReg
    '平均・分散共分散行列
    Dim gmean() As Double
    Dim gcovar(,) As Double
    '内生変数・操作変数・外生変数
    Dim nendovar As Integer
    Dim endovar() As Integer
    Dim ninstvar As Integer
    Dim instvar() As Integer
    Dim maxinst As Integer
    Dim nexovar As Integer
    Dim exovar() As Integer
    '第１段階の回帰
    Dim firstreg(,) As regdata
    ''' <summary>
    ''' Fitted first-stage values, one row per record of gs_data and one column per endogenous
    ''' variable; set_ivreg puts them in place of the endogenous regressors.
    ''' </summary>
    Dim firstest(,) As Double
    ''' <summary>
    ''' Per endogenous variable, the number of slopes (instruments plus exogenous variables). The
    ''' second index of firstreg and firstname runs 0..nfirst(j): index 0 is the intercept in
    ''' firstreg and the endogenous variable's own name in firstname.
    ''' </summary>
    Dim nfirst() As Integer
    Dim firstname(,) As String
    Dim firstfval() As Double
    Dim firstdf() As Integer
    ''' <summary>
    ''' Per endogenous variable: the total sum of squares about the mean, the residual sum of
    ''' squares, and their difference, which feed R and adjusted R.
    ''' </summary>
    Dim firsttv() As Double
    Dim firstev() As Double
    Dim firstrv() As Double
    '第２段階（操作変数回帰）
    Dim nivvar As Integer
    ''' <summary>
    ''' Second-stage coefficients: index 0 is the intercept, then the endogenous variables in
    ''' endovar order, then the exogenous ones. This matches ivname, whose index 0 holds the
    ''' dependent variable's name.
    ''' </summary>
    Dim ivreg() As regdata
    ''' <summary>
    ''' Second-stage predictions built from the observed endogenous values, not the first-stage
    ''' fits; set_overindent uses gs_data(i, 0) minus these as its response.
    ''' </summary>
    Dim ivest() As Double
    Dim ivname() As String
    Dim ivfval As Double
    Dim ivdf As Double
    Dim ivtv As Double
    Dim ivev As Double
    Dim ivrv As Double
    '過剰識別の検定
    Dim novvar As Integer
    ''' <summary>
    ''' Auxiliary regression of the IV residuals on the intercept, instruments and exogenous
    ''' variables, laid out like ivreg.
    ''' </summary>
    Dim ovreg() As regdata
    Dim ovest() As Double
    Dim ovname() As String
    Dim ovfval As Double
    Dim ovdf As Double
    Dim ovtv As Double
    Dim ovev As Double
    Dim ovrv As Double
    ''' <summary>
    ''' novvar2 is the number of instruments, whose coefficients come first after the intercept;
    ''' ovfval2 and ovdf2 hold the over-identification statistic and its degrees of freedom.
    ''' </summary>
    Dim novvar2 As Integer
    Dim ovfval2 As Double
    Dim ovdf2 As Integer
    ''' <summary>
    ''' Per-coefficient results. b is the coefficient and bs the standardized one; sterr is the
    ''' robust standard error and z is b divided by it. pr is the probability from pnorm_dist, and
    ''' cor and parcor are the simple and partial correlations with the response.
    ''' </summary>
    Private Structure regdata
        Dim var As Integer
        Dim b As Double
        Dim bs As Double
        Dim df As Integer
        Dim t As Double
        Dim pr As Double
        Dim cor As Double
        Dim parcor As Double
        Dim sterr As Double
        Dim z As Double
    End Structure
    ''' <summary>
    ''' Attaches to the analysis MDI parent and shows itself, so creating the form is enough to
    ''' display it.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        Show()

    End Sub

    Private Sub frmIVReg_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        ' Clears the global reference, so code holding g_frmIVReg can see that the form is gone.
        g_frmIVReg = Nothing
    End Sub

    Private Sub frmIVReg_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        ' Places the form at the top right of the parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width() - Me.Width() - 25
    End Sub

    Private Sub cmdSet_Click(sender As System.Object, e As System.EventArgs) Handles cmdSet.Click
        ' Only creates the form; the new instance is kept in g_frmSt_Set.
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdExplain_Click(sender As System.Object, e As System.EventArgs) Handles cmdExplain.Click
        Dim str As String
        ' Text goes out line by line through resprint; the text window recreated below then
        ' displays it.
        str = "変数利用法"
        resprint(str)
        str = "１．最初に目的変数を選択して下さい。"
        resprint(str)
        str = "２．内生変数は先頭に @ 記号を付けて下さい。"
        resprint(str)
        str = "３．操作変数は先頭に $ 記号を付けて下さい。"
        resprint(str)
        str = "４．その他の変数は外生変数として扱います。"
        resprint(str)
        str = "誤差推定には不均一分散の方法を用いています。"
        resprint(str)
        str = "過剰識別の検定ではｐ≧αで操作変数の外生性に問題はありません。"
        resprint(str)

        g_restextcaption = "解説"
        ' Any earlier text window is disposed first, so only one stays open.
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText()
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
    End Sub
    ''' <summary>
    ''' Builds the analysis data, its means and covariances, and the variable roles. Returns 0 on
    ''' success and 1 after setting g_message, including when any runtime error is raised.
    ''' </summary>
    Private Function read_data() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k As Integer
        Dim s As Double
        Dim sts As Integer
        'データ作成
        Dim varkeep As Integer
        varkeep = 4
        ' Everything below reads gs_data, gs_recnumber, gs_varnumber and gs_varname after this
        ' call; a status of 1 is treated as failure.
        sts = stat_makedata(varkeep)
        If sts = 1 Then GoTo ErrorHandler
        Dim recnumber As Integer
        Dim varnumber As Integer
        recnumber = gs_recnumber(0)
        varnumber = gs_varnumber
        '平均・標準偏差の計算
        ReDim gmean(varnumber - 1)
        ReDim gcovar(varnumber - 1, varnumber - 1)
        For j = 0 To varnumber - 1
            s = 0
            For i = 0 To gs_recnumber(0) - 1
                s = s + gs_data(i, j)
            Next
            ' Column mean over recnumber records. '/' is floating-point division, so zero records
            ' give NaN rather than a jump to ErrorHandler.
            gmean(j) = s / recnumber
        Next
        '分散共分散の計算
        For j = 0 To varnumber - 1
            For k = 0 To varnumber - 1
                s = 0
                For i = 0 To recnumber - 1
                    s = s + gs_data(i, j) * gs_data(i, k)
                Next
                ' Sample covariance via (Σ xj·xk − n·mean_j·mean_k)/(n − 1). For example, the
                ' values 1, 2, 3 give Σx² = 14 and a mean of 2, so the variance is 14/2 − 2·2·3/2
                ' = 1. With n = 1 the denominator is 0 and the result is Infinity or NaN, not an
                ' error.
                gcovar(j, k) = s / (recnumber - 1) - gmean(j) * gmean(k) * recnumber / (recnumber - 1)
            Next
        Next
        '変数名による操作変数設定
        ReDim endovar(100)
        ReDim exovar(100)
        ReDim instvar(100)
        nendovar = 0
        nexovar = 0
        ninstvar = 0

        ' Starts at 1 because column 0 is the dependent variable.
        For j = 1 To varnumber - 1
            If SLeft(CStr(gs_varname(j)), 1) = "@" Then
                endovar(nendovar) = j
                nendovar = nendovar + 1
            Else
                If SLeft(CStr(gs_varname(j)), 1) = "$" Then
                    instvar(ninstvar) = j
                    ninstvar = ninstvar + 1
                Else
                    exovar(nexovar) = j
                    nexovar = nexovar + 1
                End If
            End If
        Next
        ' Trims each list to its count; a count of 0 leaves an empty array.
        ReDim Preserve endovar(nendovar - 1)
        ReDim Preserve exovar(nexovar - 1)
        ReDim Preserve instvar(ninstvar - 1)
        Return 0
ErrorHandler:
        g_message = "データ読み込みに問題があります。(read_data)"
        Return 1
    End Function
    ''' <summary>
    ''' Runs one OLS regression per endogenous variable on the intercept, instruments and exogenous
    ''' variables. It stores coefficients, robust errors, fitted values, sums of squares, the Wald F
    ''' and correlations in the first* fields, and returns 0, or 1 after setting g_message.
    ''' </summary>
    Private Function first_reg() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k, l As Integer
        Dim s As Double
        Dim x() As Double
        Dim sts_inv As Integer
        Dim recnumber As Integer
        recnumber = gs_recnumber(0)
        '第１段階の場合配列の大きさの設定
        ReDim nfirst(nendovar - 1)
        ReDim firstreg(nendovar - 1, ninstvar + nexovar)
        ReDim firstname(nendovar - 1, ninstvar + nexovar)
        ReDim firstest(recnumber - 1, nendovar - 1)
        ReDim firstfval(nendovar - 1)
        ReDim firstdf(nendovar - 1)
        ReDim firsttv(nendovar - 1)
        ReDim firstev(nendovar - 1)
        ReDim firstrv(nendovar - 1)
        For j = 0 To nendovar - 1
            ' Every first stage has the same regressors, so nfirst holds the same value for each
            ' j; cmdFirstReg_Click relies on that for its row offsets.
            nfirst(j) = ninstvar + nexovar
            Dim y() As Double
            y = New Double(recnumber - 1) {}
            Dim x1(,) As Double
            Dim x2(,) As Double
            ' x1 is the design matrix with a leading column of ones. x2 copies it but puts the
            ' response in column 0, so its covariance matrix gives var(y) at (0,0) and the
            ' regressor covariances elsewhere.
            x1 = New Double(recnumber - 1, nfirst(j)) {}
            x2 = New Double(recnumber - 1, nfirst(j)) {}
            Dim xmean() As Double
            Dim xcovar(,) As Double
            Dim sxx(,) As Double
            Dim xy() As Double
            Dim invxx(,) As Double
            xmean = New Double(nfirst(j)) {}
            xcovar = New Double(nfirst(j), nfirst(j)) {}
            sxx = New Double(nfirst(j), nfirst(j)) {}
            xy = New Double(nfirst(j)) {}
            invxx = New Double(nfirst(j), nfirst(j)) {}
            For i = 0 To recnumber - 1
                y(i) = gs_data(i, endovar(j))
                x1(i, 0) = 1
                x2(i, 0) = y(i)
                l = 1
                ' Instruments fill columns 1..ninstvar and exogenous variables follow; names and
                ' results are read back in the same order.
                For k = 0 To ninstvar - 1
                    x1(i, l) = gs_data(i, instvar(k))
                    x2(i, l) = x1(i, l)
                    l = l + 1
                Next
                For k = 0 To nexovar - 1
                    x1(i, l) = gs_data(i, exovar(k))
                    x2(i, l) = x1(i, l)
                    l = l + 1
                Next
            Next
            firstname(j, 0) = gs_varname(endovar(j))
            l = 1
            For k = 0 To ninstvar - 1
                firstname(j, l) = gs_varname(instvar(k))
                l = l + 1
            Next
            For k = 0 To nexovar - 1
                firstname(j, l) = gs_varname(exovar(k))
                l = l + 1
            Next
            '平均・標準偏差の計算
            For k = 0 To nfirst(j)
                s = 0
                For i = 0 To recnumber - 1
                    s = s + x2(i, k)
                Next
                xmean(k) = s / recnumber
            Next
            '分散共分散の計算
            For k = 0 To nfirst(j)
                For l = 0 To nfirst(j)
                    s = 0
                    For i = 0 To recnumber - 1
                        s = s + x2(i, k) * x2(i, l)
                    Next
                    xcovar(k, l) = s / (recnumber - 1) - xmean(k) * xmean(l) * recnumber / (recnumber - 1)
                Next
            Next
            'XX
            For k = 0 To nfirst(j)
                ' sxx is X'X and xy below is X'y, both over the design that includes the intercept
                ' column.
                For l = 0 To nfirst(j)
                    sxx(k, l) = 0
                    For i = 0 To recnumber - 1
                        sxx(k, l) = sxx(k, l) + x1(i, k) * x1(i, l)
                    Next
                Next
            Next
            'XY
            For k = 0 To nfirst(j)
                xy(k) = 0
                For i = 0 To recnumber - 1
                    xy(k) = xy(k) + x1(i, k) * y(i)
                Next
            Next
            '逆行列
            sts_inv = mat_inv(sxx, nfirst(j) + 1, invxx)
            If sts_inv = 0 Then GoTo ErrorHandler
            '係数計算
            ReDim x(nfirst(j))
            ' b = (X'X)^-1 X'y; index 0 is the intercept.
            For k = 0 To nfirst(j)
                x(k) = 0
                For l = 0 To nfirst(j)
                    x(k) = x(k) + invxx(k, l) * xy(l)
                Next
                firstreg(j, k).b = x(k)
            Next
            For k = 0 To nfirst(j)
                If k = 0 Then
                    firstreg(j, k).bs = 0
                Else
                    ' Standardized coefficient b·sd(x_k)/sd(y). For example, b = 2, var(x_k) = 4
                    ' and var(y) = 16 give 2·2/4 = 1; the intercept gets 0.
                    firstreg(j, k).bs = x(k) * xcovar(k, k) ^ 0.5 / xcovar(0, 0) ^ 0.5
                End If
            Next
            ' Fitted values from the full design including the intercept; set_ivreg reads these
            ' per record.
            For i = 0 To recnumber - 1
                firstest(i, j) = 0
                For k = 0 To nfirst(j)
                    firstest(i, j) = firstest(i, j) + x(k) * x1(i, k)
                Next
            Next
            ' Total sum of squares about the mean, recovered as the sample variance times n − 1.
            firsttv(j) = xcovar(0, 0) * (recnumber - 1)
            firstev(j) = 0
            For i = 0 To recnumber - 1
                firstev(j) = firstev(j) + (y(i) - firstest(i, j)) ^ 2
            Next
            firstrv(j) = firsttv(j) - firstev(j)
            Dim s2(,) As Double
            Dim s3(,) As Double
            s2 = New Double(nfirst(j), nfirst(j)) {}
            s3 = New Double(nfirst(j), nfirst(j)) {}
            Dim s4(,) As Double
            Dim inv_s4(,) As Double
            s4 = New Double(nfirst(j) - 1, nfirst(j) - 1) {}
            inv_s4 = New Double(nfirst(j) - 1, nfirst(j) - 1) {}
            '誤差の推定(I)
            For k = 0 To nfirst(j)
                For l = 0 To nfirst(j)
                    s2(k, l) = 0
                    For i = 0 To recnumber - 1
                        s2(k, l) = s2(k, l) + x1(i, k) * x1(i, l) * (y(i) - firstest(i, j)) ^ 2
                    Next
                    s2(k, l) = s2(k, l) / (recnumber - nfirst(j) - 1)
                Next
            Next
            For k = 0 To nfirst(j)
                For l = 0 To nfirst(j)
                    s3(k, l) = 0
                    For m = 0 To nfirst(j)
                        For n = 0 To nfirst(j)
                            ' invxx(l, n) gives the transpose element because X'X, and therefore
                            ' its inverse, is symmetric.
                            s3(k, l) = s3(k, l) + invxx(k, m) * s2(m, n) * invxx(l, n)
                        Next
                    Next
                    s3(k, l) = s3(k, l) * recnumber
                Next
            Next
            For k = 0 To nfirst(j)
                firstreg(j, k).sterr = s3(k, k) ^ 0.5
                firstreg(j, k).z = x(k) / s3(k, k) ^ 0.5
                ' With gs_signif set to 0 or 2 the pnorm_dist value is doubled; any other setting
                ' uses it once.
                If gs_signif = 0 Or gs_signif = 2 Then
                    firstreg(j, k).pr = 2 * pnorm_dist(Math.Abs(firstreg(j, k).z))
                Else
                    firstreg(j, k).pr = pnorm_dist(Math.Abs(firstreg(j, k).z))
                End If
            Next
            ' s4 drops the intercept row and column, so the Wald test covers the slopes only.
            For k = 0 To nfirst(j) - 1
                For l = 0 To nfirst(j) - 1
                    s4(k, l) = s3(k + 1, l + 1)
                Next
            Next
            sts_inv = mat_inv(s4, nfirst(j), inv_s4)
            If sts_inv = 0 Then GoTo ErrorHandler
            firstfval(j) = 0
            For k = 0 To nfirst(j) - 1
                For l = 0 To nfirst(j) - 1
                    firstfval(j) = firstfval(j) + x(k + 1) * inv_s4(k, l) * x(l + 1)
                Next
            Next
            ' Wald statistic b' V^-1 b over the slopes, divided by their count to be reported as F
            ' with (p, ∞) degrees of freedom; the displays turn it back into a chi-square as F·p.
            firstfval(j) = firstfval(j) / nfirst(j)
            firstdf(j) = nfirst(j)
            Dim r1(,) As Double
            Dim inv_r1(,) As Double
            r1 = New Double(nfirst(j), nfirst(j)) {}
            For k = 0 To nfirst(j)
                For l = 0 To nfirst(j)
                    ' Correlation matrix of y and the regressors, with y at index 0.
                    r1(k, l) = xcovar(k, l) / (xcovar(k, k) * xcovar(l, l)) ^ 0.5
                Next
            Next
            inv_r1 = New Double(nfirst(j), nfirst(j)) {}
            Dim rr1() As Double
            rr1 = New Double(nfirst(j)) {}
            sts_inv = mat_inv(r1, nfirst(j) + 1, inv_r1)
            If sts_inv = 0 Then GoTo ErrorHandler
            For k = 1 To nfirst(j)
                ' Partial correlation of regressor k with y given the others, taken from the
                ' inverse correlation matrix P as −P(k,0)/√(P(k,k)·P(0,0)).
                rr1(k) = -inv_r1(k, 0) / (inv_r1(k, k) * inv_r1(0, 0)) ^ 0.5
                firstreg(j, k).cor = r1(k, 0)
                firstreg(j, k).parcor = rr1(k)
            Next
        Next
        Return 0
ErrorHandler:
        g_message = "第１段階の回帰分析に問題があります。(first_reg)"
        Return 1
    End Function
    ''' <summary>
    ''' Second stage: regresses the dependent variable on the intercept, the first-stage fitted
    ''' values of the endogenous variables and the exogenous variables. It needs first_reg to have
    ''' filled firstest from the same data, and returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function set_ivreg() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k, l As Integer
        Dim s As Double
        Dim x() As Double
        Dim sts As Integer
        Dim sts_inv As Integer
        Dim recnumber As Integer
        recnumber = gs_recnumber(0)
        ' The slopes are the endogenous variables and then the exogenous ones; instruments enter
        ' only through firstest.
        nivvar = nendovar + nexovar
        Dim y() As Double
        Dim x1(,) As Double
        Dim x2(,) As Double
        y = New Double(recnumber - 1) {}
        x1 = New Double(recnumber - 1, nivvar) {}
        x2 = New Double(recnumber - 1, nivvar) {}
        ReDim ivname(nivvar)
        k = 0
        For j = 0 To nendovar
            If j = 0 Then
                ivname(k) = gs_varname(0)
                k = k + 1
            Else
                ivname(k) = gs_varname(endovar(j - 1))
                k = k + 1
            End If
        Next
        For j = 0 To nexovar - 1
            ivname(k) = gs_varname(exovar(j))
            k = k + 1
        Next
        For i = 0 To recnumber - 1
            y(i) = gs_data(i, 0)
            x1(i, 0) = 1
            x2(i, 0) = y(i)
            k = 1
            For j = 0 To nendovar - 1
                ' x1 carries the first-stage fit, used for the coefficients and the robust errors.
                ' x2 carries the observed endogenous value, used for means, correlations,
                ' standardized coefficients and predictions.
                x1(i, k) = firstest(i, j)
                x2(i, k) = gs_data(i, endovar(j))
                k = k + 1
            Next
            For j = 0 To nexovar - 1
                x1(i, k) = gs_data(i, exovar(j))
                x2(i, k) = gs_data(i, exovar(j))
                k = k + 1
            Next
        Next
        '平均・標準偏差の計算
        Dim xmean() As Double
        Dim xcovar(,) As Double
        xmean = New Double(nivvar) {}
        xcovar = New Double(nivvar, nivvar) {}
        For k = 0 To nivvar
            s = 0
            For i = 0 To recnumber - 1
                s = s + x2(i, k)
            Next
            xmean(k) = s / recnumber
        Next
        '分散共分散の計算
        For k = 0 To nivvar
            For l = 0 To nivvar
                s = 0
                For i = 0 To recnumber - 1
                    s = s + x2(i, k) * x2(i, l)
                Next
                xcovar(k, l) = s / (recnumber - 1) - xmean(k) * xmean(l) * recnumber / (recnumber - 1)
            Next
        Next
        'XX
        Dim sxx(,) As Double
        Dim xy() As Double
        Dim invxx(,) As Double
        sxx = New Double(nivvar, nivvar) {}
        xy = New Double(nivvar) {}
        invxx = New Double(nivvar, nivvar) {}
        For k = 0 To nivvar
            For l = 0 To nivvar
                sxx(k, l) = 0
                For i = 0 To recnumber - 1
                    sxx(k, l) = sxx(k, l) + x1(i, k) * x1(i, l)
                Next
            Next
        Next
        'XY
        For k = 0 To nivvar
            xy(k) = 0
            For i = 0 To recnumber - 1
                xy(k) = xy(k) + x1(i, k) * y(i)
            Next
        Next
        '逆行列
        sts_inv = mat_inv(sxx, nivvar + 1, invxx)
        If sts_inv = 0 Then GoTo ErrorHandler
        '係数計算
        ReDim x(nivvar)
        ' ivreg is re-created on each run, so nothing from an earlier variable selection survives.
        ReDim ivreg(nivvar)
        For k = 0 To nivvar
            x(k) = 0
            For l = 0 To nivvar
                x(k) = x(k) + invxx(k, l) * xy(l)
            Next
            ivreg(k).b = x(k)
        Next
        For k = 0 To nivvar
            If k = 0 Then
                ivreg(k).bs = 0
            Else
                ivreg(k).bs = x(k) * xcovar(k, k) ^ 0.5 / xcovar(0, 0) ^ 0.5
            End If
        Next
        '予測値と実測値
        ReDim ivest(recnumber - 1)
        ' Predictions use x2, the observed endogenous values, so the residuals y − ivest are
        ' measured against the actual regressors rather than the first-stage fits.
        For i = 0 To recnumber - 1
            ivest(i) = x(0)
            For j = 1 To nivvar
                ivest(i) = ivest(i) + x(j) * x2(i, j)
            Next
        Next
        ' Total sum of squares of the dependent variable; ivrv is then the total minus the
        ' residual sum from the observed-value predictions.
        ivtv = xcovar(0, 0) * (recnumber - 1)
        ivev = 0
        For j = 0 To recnumber - 1
            ivev = ivev + (y(j) - ivest(j)) ^ 2
        Next
        ivrv = ivtv - ivev
        Dim s2(,) As Double
        Dim s3(,) As Double
        s2 = New Double(nivvar, nivvar) {}
        s3 = New Double(nivvar, nivvar) {}
        Dim s4(,) As Double
        Dim inv_s4(,) As Double
        s4 = New Double(nivvar - 1, nivvar - 1) {}
        inv_s4 = New Double(nivvar - 1, nivvar - 1) {}
        '誤差の推定
        For k = 0 To nivvar
            For l = 0 To nivvar
                s2(k, l) = 0
                For i = 0 To recnumber - 1
                    s2(k, l) = s2(k, l) + x1(i, k) * x1(i, l) * (y(i) - ivest(i)) ^ 2
                Next
                s2(k, l) = s2(k, l) / (recnumber - nivvar - 1)
            Next
        Next
        For k = 0 To nivvar
            For l = 0 To nivvar
                s3(k, l) = 0
                For m = 0 To nivvar
                    For n = 0 To nivvar
                        s3(k, l) = s3(k, l) + invxx(k, m) * s2(m, n) * invxx(l, n)
                    Next
                Next
                s3(k, l) = s3(k, l) * recnumber
            Next
        Next
        For k = 0 To nivvar
            ivreg(k).sterr = s3(k, k) ^ 0.5
            ivreg(k).z = x(k) / s3(k, k) ^ 0.5
            If gs_signif = 0 Or gs_signif = 2 Then
                ivreg(k).pr = 2 * pnorm_dist(Math.Abs(ivreg(k).z))
            Else
                ivreg(k).pr = pnorm_dist(Math.Abs(ivreg(k).z))
            End If
        Next
        For k = 0 To nivvar - 1
            For l = 0 To nivvar - 1
                s4(k, l) = s3(k + 1, l + 1)
            Next
        Next
        ' Wald F over the nivvar slopes, excluding the intercept, scaled as in first_reg.
        sts_inv = mat_inv(s4, nivvar, inv_s4)
        If sts_inv = 0 Then GoTo ErrorHandler
        ivfval = 0
        For k = 0 To nivvar - 1
            For l = 0 To nivvar - 1
                ivfval = ivfval + x(k + 1) * inv_s4(k, l) * x(l + 1)
            Next
        Next
        ivfval = ivfval / nivvar
        ivdf = nivvar

        Dim r1(,) As Double
        Dim inv_r1(,) As Double
        r1 = New Double(nivvar, nivvar) {}
        For k = 0 To nivvar
            For l = 0 To nivvar
                ' The correlations come from x2, so cor and parcor relate the observed endogenous
                ' values to y.
                r1(k, l) = xcovar(k, l) / (xcovar(k, k) * xcovar(l, l)) ^ 0.5
            Next
        Next
        inv_r1 = New Double(nivvar, nivvar) {}
        Dim rr1() As Double
        rr1 = New Double(nivvar) {}
        sts_inv = mat_inv(r1, nivvar + 1, inv_r1)
        If sts_inv = 0 Then GoTo ErrorHandler
        For k = 1 To nivvar
            rr1(k) = -inv_r1(k, 0) / (inv_r1(k, k) * inv_r1(0, 0)) ^ 0.5
            ivreg(k).cor = r1(k, 0)
            ivreg(k).parcor = rr1(k)
        Next
        Return 0
ErrorHandler:
        g_message = "操作変数回帰の計算に問題があります。(set_ivreg)"
        Return 1
    End Function

    ''' <summary>
    ''' Runs the three computation steps in order and lays out the IV coefficient table; a helper's
    ''' failure shows that helper's g_message.
    ''' </summary>
    Private Sub cmdIVReg_Click(sender As System.Object, e As System.EventArgs) Handles cmdIVReg.Click
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        Dim sts As Integer
        ' Default message, which read_data, first_reg or set_ivreg replace with their own text
        ' when they fail.
        g_message = "操作変数回帰分析の表示に問題があります。"
        'データ作成
        sts = read_data()
        If sts = 1 Then GoTo ErrorHandler
        sts = first_reg()
        If sts = 1 Then GoTo ErrorHandler
        sts = set_ivreg()
        If sts = 1 Then GoTo ErrorHandler
        Dim recnumber As Integer
        recnumber = gs_recnumber(0)
        'パラメータ表示
        g_resgridrow = nivvar + 3
        g_resgridcol = 8
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = ivname(0)
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "標準誤差"
        g_resgriddata(0, 4) = "z統計量"
        g_resgriddata(0, 5) = "確率値"
        ' The label shows the confidence level from gs_sigvalue; for example, 0.05 gives "95.0%下限".
        g_resgriddata(0, 6) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 7) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
        g_resgriddata(0, 8) = "相関係数"
        For j = 1 To nivvar
            g_resgriddata(j, 0) = ivname(j)
            g_resgriddata(j, 1) = ivreg(j).b
            g_resgriddata(j, 2) = ivreg(j).bs
            g_resgriddata(j, 3) = ivreg(j).sterr
            g_resgriddata(j, 4) = ivreg(j).z
            g_resgriddata(j, 5) = ivreg(j).pr
            ' Interval bounds are b ∓ vnorm_dist(gs_sigvalue / 2) times the robust standard error.
            g_resgriddata(j, 6) = ivreg(j).b - vnorm_dist(gs_sigvalue / 2) * ivreg(j).sterr
            g_resgriddata(j, 7) = ivreg(j).b + vnorm_dist(gs_sigvalue / 2) * ivreg(j).sterr
            g_resgriddata(j, 8) = ivreg(j).cor
        Next
        ' The intercept row comes after the slopes, and its correlation column stays empty.
        g_resgriddata(nivvar + 1, 0) = "切片"
        g_resgriddata(nivvar + 1, 1) = ivreg(0).b
        g_resgriddata(nivvar + 1, 2) = ivreg(0).bs
        g_resgriddata(nivvar + 1, 3) = ivreg(0).sterr
        g_resgriddata(nivvar + 1, 4) = ivreg(0).z
        g_resgriddata(nivvar + 1, 5) = ivreg(0).pr
        g_resgriddata(nivvar + 1, 6) = ivreg(0).b - vnorm_dist(gs_sigvalue / 2) * ivreg(0).sterr
        g_resgriddata(nivvar + 1, 7) = ivreg(0).b + vnorm_dist(gs_sigvalue / 2) * ivreg(0).sterr

        g_resgriddata(nivvar + 2, 0) = "R"
        ' R is the square root of the regression sum of squares over the total sum of squares.
        g_resgriddata(nivvar + 2, 1) = (ivrv / ivtv) ^ 0.5
        g_resgriddata(nivvar + 2, 2) = "R^2"
        g_resgriddata(nivvar + 2, 3) = (ivrv / ivtv)
        g_resgriddata(nivvar + 2, 4) = "調整済R"
        ' Adjusted R² = 1 − (ev/(n − p − 1))/(tv/(n − 1)). For example, n = 50, p = 3, ev = 40 and
        ' tv = 100 give 1 − 0.8696/2.0408 ≈ 0.574, so R ≈ 0.758; a negative value is shown as 0.
        If 1 - ivev / (recnumber - nivvar - 1) / (ivtv / (recnumber - 1)) < 0 Then
            g_resgriddata(nivvar + 2, 5) = 0
        Else
            g_resgriddata(nivvar + 2, 5) = (1 - ivev / (recnumber - nivvar - 1) / (ivtv / (recnumber - 1))) ^ 0.5
        End If
        g_resgriddata(nivvar + 2, 6) = "調整済R^2"
        If 1 - ivev / (recnumber - nivvar - 1) / (ivtv / (recnumber - 1)) < 0 Then
            g_resgriddata(nivvar + 2, 7) = 0
        Else
            g_resgriddata(nivvar + 2, 7) = 1 - ivev / (recnumber - nivvar - 1) / (ivtv / (recnumber - 1))
        End If
        g_resgriddata(nivvar + 3, 0) = "F値"
        g_resgriddata(nivvar + 3, 1) = ivfval
        g_resgriddata(nivvar + 3, 2) = "自由度"
        g_resgriddata(nivvar + 3, 3) = Format(nivvar, "") & ",∞"
        g_resgriddata(nivvar + 3, 4) = "検定確率"
        ' F times its degrees of freedom is the Wald chi-square, so the probability comes from
        ' pchi2_dist with nivvar degrees of freedom.
        g_resgriddata(nivvar + 3, 5) = pchi2_dist(nivvar, ivfval * nivvar)
        g_resgridautodecimal = False
        g_resgridcaption = "操作変数回帰分析結果"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' The coefficient block gets four decimals except the correlation column; the fit and F
        ' rows get three.
        g_frmResultGrid.set_format(1, 1, nivvar + 1, 7, "0.0000")
        g_frmResultGrid.set_format(1, 8, nivvar + 1, g_resgridcol, "0.000")
        g_frmResultGrid.set_format(nivvar + 2, 1, nivvar + 3, g_resgridcol, "0.000")
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the first-stage fitted values of each endogenous variable against the rows of the
    ''' current sheet page.
    ''' </summary>
    Private Sub cmdFirstEst_Click(sender As System.Object, e As System.EventArgs) Handles cmdFirstEst.Click
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        Dim sts As Integer
        g_message = "第１段階の予測値の表示に問題があります。"
        'データ作成
        sts = read_data()
        If sts = 1 Then GoTo ErrorHandler
        sts = first_reg()
        If sts = 1 Then GoTo ErrorHandler
        ' Sized to the sheet page rather than to the record count, so rows without a record can be
        ' shown blank.
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = nendovar
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For j = 0 To nendovar - 1
            g_resgriddata(0, j + 1) = gs_varname(endovar(j))
            Dim k As Integer
            k = 0
            For i = 0 To g_rownumber(g_currentpage) - 1
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                ' k advances only on rows flagged 1 in g_varselect, so the k-th flagged row
                ' receives record k of firstest; the flagged count has to equal gs_recnumber(0)
                ' for the indices to line up.
                If g_varselect(i) = 1 Then
                    g_resgriddata(i + 1, j + 1) = firstest(k, j)
                    k = k + 1
                Else
                    g_resgriddata(i + 1, j + 1) = ""
                End If
            Next
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "第１段階回帰予測値"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Lays out one block per endogenous variable: a header, its slopes, the intercept, a fit row
    ''' and an F row.
    ''' </summary>
    Private Sub cmdFirstReg_Click(sender As System.Object, e As System.EventArgs) Handles cmdFirstReg.Click
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        Dim sts As Integer
        g_message = "第１段階回帰の表示に問題があります。"
        'データ作成
        sts = read_data()
        If sts = 1 Then GoTo ErrorHandler
        sts = first_reg()
        If sts = 1 Then GoTo ErrorHandler
        Dim recnumber As Integer
        recnumber = gs_recnumber(0)
        Dim k As Integer
        k = 0
        For j = 0 To nendovar - 1
            ' Each block takes nfirst + 4 rows, and summing nfirst + 3 per block plus 1 between
            ' blocks gives the last row index. For example, two endogenous variables with nfirst =
            ' 3 give k = 6 + 1 + 6 = 13, with blocks at rows 0–6 and 7–13.
            k = k + nfirst(j) + 3
            If j = nendovar - 1 Then
            Else
                k = k + 1
            End If
        Next
        g_resgridrow = k
        g_resgridcol = 8
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        k = 0
        For j = 0 To nendovar - 1
            g_resgriddata(k, 0) = firstname(j, 0)
            g_resgriddata(k, 1) = "偏回帰係数"
            g_resgriddata(k, 2) = "標準化係数"
            g_resgriddata(k, 3) = "標準誤差"
            g_resgriddata(k, 4) = "z統計量"
            g_resgriddata(k, 5) = "確率値"
            g_resgriddata(k, 6) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
            g_resgriddata(k, 7) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
            g_resgriddata(k, 8) = "相関係数"
            k = k + 1
            Dim l As Integer
            For l = 0 To nfirst(j) - 1
                g_resgriddata(k, 0) = firstname(j, l + 1)
                g_resgriddata(k, 1) = firstreg(j, l + 1).b
                g_resgriddata(k, 2) = firstreg(j, l + 1).bs
                g_resgriddata(k, 3) = firstreg(j, l + 1).sterr
                g_resgriddata(k, 4) = firstreg(j, l + 1).z
                g_resgriddata(k, 5) = firstreg(j, l + 1).pr
                g_resgriddata(k, 6) = firstreg(j, l + 1).b - vnorm_dist(gs_sigvalue / 2) * firstreg(j, l + 1).sterr
                g_resgriddata(k, 7) = firstreg(j, l + 1).b + vnorm_dist(gs_sigvalue / 2) * firstreg(j, l + 1).sterr
                g_resgriddata(k, 8) = firstreg(j, l + 1).cor
                k = k + 1
            Next
            g_resgriddata(k, 0) = "切片"
            g_resgriddata(k, 1) = firstreg(j, 0).b
            g_resgriddata(k, 2) = firstreg(j, 0).bs
            g_resgriddata(k, 3) = firstreg(j, 0).sterr
            g_resgriddata(k, 4) = firstreg(j, 0).z
            g_resgriddata(k, 5) = firstreg(j, 0).pr
            g_resgriddata(k, 6) = firstreg(j, 0).b - vnorm_dist(gs_sigvalue / 2) * firstreg(j, 0).sterr
            g_resgriddata(k, 7) = firstreg(j, 0).b + vnorm_dist(gs_sigvalue / 2) * firstreg(j, 0).sterr
            k = k + 1
            g_resgriddata(k, 0) = "R"
            g_resgriddata(k, 1) = (firstrv(j) / firsttv(j)) ^ 0.5
            g_resgriddata(k, 2) = "R^2"
            g_resgriddata(k, 3) = (firstrv(j) / firsttv(j))
            g_resgriddata(k, 4) = "調整済R"
            ' Adjusted R is shown as 0 when adjusted R² is negative; the adjusted R² cell below is
            ' written as computed.
            If 1 - firstev(j) / (recnumber - nfirst(j) - 1) / (firsttv(j) / (recnumber - 1)) < 0 Then
                g_resgriddata(k, 5) = 0
            Else
                g_resgriddata(k, 5) = (1 - firstev(j) / (recnumber - nfirst(j) - 1) / (firsttv(j) / (recnumber - 1))) ^ 0.5
            End If
            g_resgriddata(k, 6) = "調整済R^2"
            g_resgriddata(k, 7) = 1 - firstev(j) / (recnumber - nfirst(j) - 1) / (firsttv(j) / (recnumber - 1))
            k = k + 1
            g_resgriddata(k, 0) = "F値"
            g_resgriddata(k, 1) = firstfval(j)
            g_resgriddata(k, 2) = "自由度"
            g_resgriddata(k, 3) = Format(nfirst(j), "") & ",∞"
            g_resgriddata(k, 4) = "検定確率"
            ' Chi-square probability of F·p with nfirst(j) degrees of freedom, matching the "p,∞"
            ' label.
            g_resgriddata(k, 5) = pchi2_dist(nfirst(j), firstfval(j) * nfirst(j))
            k = k + 1
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "第１段階回帰分析結果"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")
        For k = 0 To nendovar - 1
            ' Selects the fit row of block k, at offset nfirst + 2 from its header at k·(nfirst +
            ' 4), for three decimals; this holds because every nfirst value is equal.
            g_frmResultGrid.set_format(k * (nfirst(k) + 4) + nfirst(k) + 2, 1, k * (nfirst(k) + 4) + nfirst(k) + 2, g_resgridcol, "0.000")

        Next
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Lists the actual value, IV prediction and residual against the sheet rows of the current
    ''' page.
    ''' </summary>
    Private Sub cmdZan_Click(sender As System.Object, e As System.EventArgs) Handles cmdZan.Click
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim sts As Integer
        g_message = "予測値と残差の表示に問題があります。"
        'データ作成
        sts = read_data()
        If sts = 1 Then GoTo ErrorHandler
        sts = first_reg()
        If sts = 1 Then GoTo ErrorHandler
        sts = set_ivreg()
        If sts = 1 Then GoTo ErrorHandler
        Dim recnumber As Integer
        recnumber = gs_recnumber(0)
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "実測値"
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"
        Dim k As Integer
        k = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            ' The actual value is read from the sheet at column gs_vardata(0) for every row,
            ' including rows that get no prediction.
            g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 2) = ivest(k)
                ' The residual uses record k, the same index as the prediction, while the row
                ' index i follows the sheet.
                g_resgriddata(i + 1, 3) = gs_data(k, 0) - ivest(k)
                k = k + 1
            Else
                g_resgriddata(i + 1, 2) = ""
                g_resgriddata(i + 1, 3) = ""
            End If
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "予測値と残差"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Over-identification test: regresses the IV residuals on the intercept, instruments and
    ''' exogenous variables, and tests the instrument coefficients jointly. It needs ivest from
    ''' set_ivreg, and returns 1 with its own message when there are not more instruments than
    ''' endogenous variables.
    ''' </summary>
    Private Function set_overindent() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k, l As Integer
        Dim s As Double
        Dim x() As Double
        Dim sts As Integer
        Dim sts_inv As Integer
        Dim recnumber As Integer
        recnumber = gs_recnumber(0)
        novvar = ninstvar + nexovar
        novvar2 = ninstvar
        ' Equal counts leave no restriction to test, so at least nendovar + 1 instruments are
        ' required; for example, two endogenous variables need three or more instruments.
        If novvar2 <= nendovar Then
            g_message = "内生変数より操作変数の方が多くないと、過剰識別の検定はできません。(set_overindent)"
            Return 1
        End If

        ReDim ovname(novvar)
        Dim y() As Double
        Dim x1(,) As Double
        Dim x2(,) As Double
        x1 = New Double(recnumber - 1, novvar) {}
        y = New Double(recnumber - 1) {}
        x2 = New Double(recnumber - 1, novvar) {}
        ovname(0) = gs_varname(0)
        k = 1
        For l = 0 To ninstvar - 1
            ovname(k) = gs_varname(instvar(l))
            k = k + 1
        Next
        For j = 0 To nexovar - 1
            ovname(k) = gs_varname(exovar(j))
            k = k + 1
        Next
        For i = 0 To recnumber - 1
            ' The response is the IV residual. Putting the instruments in columns 1..ninstvar
            ' makes them the leading slope block of the robust covariance used at the end.
            y(i) = gs_data(i, 0) - ivest(i)
            x1(i, 0) = 1
            x2(i, 0) = y(i)
            k = 1
            For l = 0 To ninstvar - 1
                x1(i, k) = gs_data(i, instvar(l))
                x2(i, k) = x1(i, k)
                k = k + 1
            Next
            For j = 0 To nexovar - 1
                x1(i, k) = gs_data(i, exovar(j))
                x2(i, k) = x1(i, k)
                k = k + 1
            Next
        Next
        '平均・標準偏差の計算
        Dim xmean() As Double
        Dim xcovar(,) As Double
        xmean = New Double(novvar) {}
        xcovar = New Double(novvar, novvar) {}
        For k = 0 To novvar
            s = 0
            For i = 0 To recnumber - 1
                s = s + x2(i, k)
            Next
            xmean(k) = s / recnumber
        Next
        '分散共分散の計算
        For k = 0 To novvar
            For l = 0 To novvar
                s = 0
                For i = 0 To recnumber - 1
                    s = s + x2(i, k) * x2(i, l)
                Next
                xcovar(k, l) = s / (recnumber - 1) - xmean(k) * xmean(l) * recnumber / (recnumber - 1)
            Next
        Next
        'XX
        Dim sxx(,) As Double
        Dim xy() As Double
        Dim invxx(,) As Double
        sxx = New Double(novvar, novvar) {}
        xy = New Double(novvar) {}
        invxx = New Double(novvar, novvar) {}
        For k = 0 To novvar
            For l = 0 To novvar
                sxx(k, l) = 0
                For i = 0 To recnumber - 1
                    sxx(k, l) = sxx(k, l) + x1(i, k) * x1(i, l)
                Next
            Next
        Next
        'XY
        For k = 0 To novvar
            xy(k) = 0
            For i = 0 To recnumber - 1
                xy(k) = xy(k) + x1(i, k) * y(i)
            Next
        Next
        '逆行列
        sts_inv = mat_inv(sxx, novvar + 1, invxx)
        If sts_inv = 0 Then GoTo ErrorHandler
        '係数計算
        ReDim x(novvar)
        ReDim ovreg(novvar)
        For k = 0 To novvar
            x(k) = 0
            For l = 0 To novvar
                x(k) = x(k) + invxx(k, l) * xy(l)
            Next
            ovreg(k).b = x(k)
        Next
        For k = 0 To novvar
            If k = 0 Then
                ovreg(k).bs = 0
            Else
                ovreg(k).bs = x(k) * xcovar(k, k) ^ 0.5 / xcovar(0, 0) ^ 0.5
            End If
        Next
        '予測値と実測値
        ReDim ovest(recnumber - 1)
        For i = 0 To recnumber - 1
            ovest(i) = 0
            ' Unlike set_ivreg, the prediction uses x1 including its intercept column, since the
            ' regressors here are not replaced by fits.
            For j = 0 To novvar
                ovest(i) = ovest(i) + x(j) * x1(i, j)
            Next
        Next
        ovtv = xcovar(0, 0) * (recnumber - 1)
        ovev = 0
        For j = 0 To recnumber - 1
            ovev = ovev + (y(j) - ovest(j)) ^ 2
        Next
        ovrv = ovtv - ovev
        Dim s2(,) As Double
        Dim s3(,) As Double
        s2 = New Double(novvar, novvar) {}
        s3 = New Double(novvar, novvar) {}
        Dim s4(,) As Double
        Dim inv_s4(,) As Double
        s4 = New Double(novvar - 1, novvar - 1) {}
        inv_s4 = New Double(novvar - 1, novvar - 1) {}
        '誤差の推定
        For k = 0 To novvar
            For l = 0 To novvar
                s2(k, l) = 0
                For i = 0 To recnumber - 1
                    s2(k, l) = s2(k, l) + x1(i, k) * x1(i, l) * (y(i) - ovest(i)) ^ 2
                Next
                s2(k, l) = s2(k, l) / (recnumber - novvar - 1)
            Next
        Next
        For k = 0 To novvar
            For l = 0 To novvar
                s3(k, l) = 0
                For m = 0 To novvar
                    For n = 0 To novvar
                        s3(k, l) = s3(k, l) + invxx(k, m) * s2(m, n) * invxx(l, n)
                    Next
                Next
                s3(k, l) = s3(k, l) * recnumber
            Next
        Next
        For k = 0 To novvar
            ovreg(k).sterr = s3(k, k) ^ 0.5
            ovreg(k).z = x(k) / s3(k, k) ^ 0.5
            If gs_signif = 0 Or gs_signif = 2 Then
                ovreg(k).pr = 2 * pnorm_dist(Math.Abs(ovreg(k).z))
            Else
                ovreg(k).pr = pnorm_dist(Math.Abs(ovreg(k).z))
            End If
        Next
        For k = 0 To novvar - 1
            For l = 0 To novvar - 1
                s4(k, l) = s3(k + 1, l + 1)
            Next
        Next
        sts_inv = mat_inv(s4, novvar, inv_s4)
        If sts_inv = 0 Then GoTo ErrorHandler
        ovfval = 0
        For k = 0 To novvar - 1
            For l = 0 To novvar - 1
                ovfval = ovfval + x(k + 1) * inv_s4(k, l) * x(l + 1)
            Next
        Next
        ' Wald F over all slopes, instruments and exogenous variables together, scaled by their
        ' count.
        ovfval = ovfval / novvar
        ovdf = novvar

        Dim r1(,) As Double
        Dim inv_r1(,) As Double
        r1 = New Double(novvar, novvar) {}
        For k = 0 To novvar
            For l = 0 To novvar
                r1(k, l) = xcovar(k, l) / (xcovar(k, k) * xcovar(l, l)) ^ 0.5
            Next
        Next
        inv_r1 = New Double(novvar, novvar) {}
        Dim rr1() As Double
        rr1 = New Double(novvar) {}
        sts_inv = mat_inv(r1, novvar + 1, inv_r1)
        If sts_inv = 0 Then GoTo ErrorHandler
        For k = 1 To novvar
            rr1(k) = -inv_r1(k, 0) / (inv_r1(k, k) * inv_r1(0, 0)) ^ 0.5
            ovreg(k).cor = r1(k, 0)
            ovreg(k).parcor = rr1(k)
        Next
        '４－９
        '推定には、不均一分散を仮定したi.v.を利用
        s4 = New Double(novvar2 - 1, novvar2 - 1) {}
        inv_s4 = New Double(novvar2 - 1, novvar2 - 1) {}
        ' Takes only the leading ninstvar slopes of the robust covariance, which are the
        ' instrument coefficients.
        For k = 0 To novvar2 - 1
            For l = 0 To novvar2 - 1
                s4(k, l) = s3(k + 1, l + 1)
            Next
        Next
        sts_inv = mat_inv(s4, novvar2, inv_s4)
        If sts_inv = 0 Then GoTo ErrorHandler
        ovfval2 = 0
        For k = 0 To novvar2 - 1
            For l = 0 To novvar2 - 1
                ovfval2 = ovfval2 + x(k + 1) * inv_s4(k, l) * x(l + 1)
            Next
        Next
        ' This is a Wald statistic on the instrument coefficients alone, divided by the number of
        ' over-identifying restrictions to give an F with (ninstvar - nendovar, ∞) degrees of
        ' freedom. The display turns it back into a chi-square with ovfval2 * ovdf2.
        ovfval2 = ovfval2 / (novvar2 - nendovar)
        ovdf2 = novvar2 - nendovar
        Return 0
ErrorHandler:
        g_message = "過剰識別の検定の計算に問題があります。(set_overindent)"
        Return 1
    End Function

    ''' <summary>
    ''' Runs all four steps in order and shows the auxiliary regression together with the
    ''' over-identification row.
    ''' </summary>
    Private Sub cmdOverIdent_Click(sender As System.Object, e As System.EventArgs) Handles cmdOverIdent.Click
        On Error GoTo ErrorHandler
        Dim j As Integer
        Dim sts As Integer
        g_message = "過剰識別の検定の表示に問題があります。"
        'データ作成
        sts = read_data()
        If sts = 1 Then GoTo ErrorHandler
        sts = first_reg()
        If sts = 1 Then GoTo ErrorHandler
        sts = set_ivreg()
        If sts = 1 Then GoTo ErrorHandler
        sts = set_overindent()
        If sts = 1 Then GoTo ErrorHandler
        Dim recnumber As Integer
        recnumber = gs_recnumber(0)
        'パラメータ表示
        g_resgridrow = novvar + 4
        g_resgridcol = 8
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "IV回帰残差"
        g_resgriddata(0, 1) = "偏回帰係数"
        g_resgriddata(0, 2) = "標準化係数"
        g_resgriddata(0, 3) = "標準誤差"
        g_resgriddata(0, 4) = "z統計量"
        g_resgriddata(0, 5) = "確率値"
        g_resgriddata(0, 6) = Format((1 - gs_sigvalue) * 100, "0.0") & "%下限"
        g_resgriddata(0, 7) = Format((1 - gs_sigvalue) * 100, "0.0") & "%上限"
        g_resgriddata(0, 8) = "相関係数"
        For j = 1 To novvar
            g_resgriddata(j, 0) = ovname(j)
            g_resgriddata(j, 1) = ovreg(j).b
            g_resgriddata(j, 2) = ovreg(j).bs
            g_resgriddata(j, 3) = ovreg(j).sterr
            g_resgriddata(j, 4) = ovreg(j).z
            g_resgriddata(j, 5) = ovreg(j).pr
            g_resgriddata(j, 6) = ovreg(j).b - vnorm_dist(gs_sigvalue / 2) * ovreg(j).sterr
            g_resgriddata(j, 7) = ovreg(j).b + vnorm_dist(gs_sigvalue / 2) * ovreg(j).sterr
            g_resgriddata(j, 8) = ovreg(j).cor
        Next
        g_resgriddata(novvar + 1, 0) = "切片"
        g_resgriddata(novvar + 1, 1) = ovreg(0).b
        g_resgriddata(novvar + 1, 2) = ovreg(0).bs
        g_resgriddata(novvar + 1, 3) = ovreg(0).sterr
        g_resgriddata(novvar + 1, 4) = ovreg(0).z
        g_resgriddata(novvar + 1, 5) = ovreg(0).pr
        g_resgriddata(novvar + 1, 6) = ovreg(0).b - vnorm_dist(gs_sigvalue / 2) * ovreg(0).sterr
        g_resgriddata(novvar + 1, 7) = ovreg(0).b + vnorm_dist(gs_sigvalue / 2) * ovreg(0).sterr

        g_resgriddata(novvar + 2, 0) = "R"
        g_resgriddata(novvar + 2, 1) = (ovrv / ovtv) ^ 0.5
        g_resgriddata(novvar + 2, 2) = "R^2"
        g_resgriddata(novvar + 2, 3) = (ovrv / ovtv)
        Dim yy As Double
        yy = 1 - ovev / (recnumber - novvar - 1) / (ovtv / (recnumber - 1))
        ' A negative adjusted R² leaves both adjusted cells empty here, whereas the IV table shows
        ' 0.
        If yy >= 0 Then
            g_resgriddata(novvar + 2, 4) = "調整済R"
            g_resgriddata(novvar + 2, 5) = yy ^ 0.5
            g_resgriddata(novvar + 2, 6) = "調整済R^2"
            g_resgriddata(novvar + 2, 7) = yy
        Else
            g_resgriddata(novvar + 2, 4) = "調整済R"
            g_resgriddata(novvar + 2, 5) = ""
            g_resgriddata(novvar + 2, 6) = "調整済R^2"
            g_resgriddata(novvar + 2, 7) = ""
        End If
        g_resgriddata(novvar + 3, 0) = "F値"
        g_resgriddata(novvar + 3, 1) = ovfval
        g_resgriddata(novvar + 3, 2) = "自由度"
        g_resgriddata(novvar + 3, 3) = Format(novvar, "") & ",∞"
        g_resgriddata(novvar + 3, 4) = "検定確率"
        g_resgriddata(novvar + 3, 5) = pchi2_dist(novvar, ovfval * novvar)

        g_resgriddata(novvar + 4, 0) = "過識別F値"
        g_resgriddata(novvar + 4, 1) = ovfval2
        g_resgriddata(novvar + 4, 2) = "過識別自由度"
        g_resgriddata(novvar + 4, 3) = Format(ovdf2, "") & ",∞"
        g_resgriddata(novvar + 4, 4) = "過識別確率"
        ' The probability uses ovdf2 degrees of freedom on ovfval2·ovdf2; a value at or above the
        ' significance level is labelled acceptable, as the explanation text states.
        g_resgriddata(novvar + 4, 5) = pchi2_dist(ovdf2, ovfval2 * ovdf2)
        g_resgriddata(novvar + 4, 6) = "≧αで良"

        g_resgridautodecimal = False
        g_resgridcaption = "過剰識別の検定結果"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, novvar + 1, 7, "0.0000")
        g_frmResultGrid.set_format(1, 8, novvar + 1, g_resgridcol, "0.000")
        g_frmResultGrid.set_format(novvar + 2, 1, novvar + 4, g_resgridcol, "0.000")

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Builds the observed-versus-predicted scatter for the IV regression from the records
    ''' themselves rather than from the sheet rows.
    ''' </summary>
    Private Sub cmdScat_Click(sender As System.Object, e As System.EventArgs) Handles cmdScat.Click
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim sts As Integer
        g_message = "予測値と残差の表示に問題があります。"
        'データ作成
        sts = read_data()
        If sts = 1 Then GoTo ErrorHandler
        sts = first_reg()
        If sts = 1 Then GoTo ErrorHandler
        sts = set_ivreg()
        If sts = 1 Then GoTo ErrorHandler
        g_resgraphcaption = "散布図（実測値／予測値）"
        g_graphtype = 1
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "予測値"
        g_resgraphdata(0, 2) = "実測値"
        ' Row i holds record i − 1: its name from gs_recname1, the prediction in column 1 and the
        ' observed value in column 2.
        For i = 1 To g_resgraphrow
            g_resgraphdata(i, 0) = gs_recname1(i - 1)
            g_resgraphdata(i, 1) = ivest(i - 1)
            g_resgraphdata(i, 2) = gs_data(i - 1, 0)
        Next
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the correlation matrix of every analysis variable, the dependent one included, without
    ''' running any regression.
    ''' </summary>
    Private Sub cmdCorrel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCorrel.Click
        On Error GoTo ErrorHandler
        g_message = "予測値と残差の表示に問題があります。"
        Dim i, j, k, l As Integer
        Dim s As Double
        Dim sts As Integer
        'データ作成
        Dim varkeep As Integer
        varkeep = 4
        sts = stat_makedata(varkeep)
        If sts = 1 Then GoTo ErrorHandler
        Dim recnumber As Integer
        Dim varnumber As Integer
        recnumber = gs_recnumber(0)
        varnumber = gs_varnumber
        '平均・標準偏差の計算
        Dim gmean() As Double
        Dim gcovar(,) As Double
        Dim grmat(,) As Double
        ReDim gmean(varnumber - 1)
        ReDim gcovar(varnumber - 1, varnumber - 1)
        ReDim grmat(varnumber - 1, varnumber - 1)
        For j = 0 To varnumber - 1
            s = 0
            For i = 0 To recnumber - 1
                s = s + gs_data(i, j)
            Next
            gmean(j) = s / recnumber
        Next
        '分散共分散の計算
        For j = 0 To varnumber - 1
            For k = 0 To varnumber - 1
                s = 0
                For i = 0 To recnumber - 1
                    s = s + gs_data(i, j) * gs_data(i, k)
                Next
                gcovar(j, k) = s / (recnumber - 1) - gmean(j) * gmean(k) * recnumber / (recnumber - 1)
            Next
        Next
        '相関行列の計算
        For j = 0 To varnumber - 1
            For k = 0 To varnumber - 1
                ' r = cov/√(var_j·var_k); a constant column has variance 0 and yields NaN in its
                ' row and column instead of an error.
                grmat(j, k) = gcovar(j, k) / (gcovar(j, j) * gcovar(k, k)) ^ 0.5
            Next
        Next
        g_resgridrow = varnumber
        g_resgridcol = varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For j = 0 To varnumber - 1
            g_resgriddata(0, j + 1) = gs_varname(j)
            g_resgriddata(j + 1, 0) = gs_varname(j)
        Next
        For j = 0 To varnumber - 1
            For k = 0 To varnumber - 1
                g_resgriddata(j + 1, k + 1) = grmat(j, k)
            Next
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "相関行列"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
