' Builds the prediction outputs of the correlation form: a result grid of predicted values
' (optionally with measured values, residuals and R^2), scatter-plot data of measured against
' predicted values, and per-group Pearson and rank correlation statistics. The routines read
' shared data arrays such as gs_data, g_grid and rstat, fill shared global buffers (g_resgriddata,
' g_resgraphdata, cpstat, csstat), and the display routines then dispose any previous result form
' and create a new one. The coefficients in rstat must be set before disp_zan_new or disp_mscat
' runs, and disp_mscat resets them afterwards. Each function returns 0 on success, or 1 with
' g_message set when a runtime error is trapped; Option Compare Text makes the string comparisons
' case-insensitive.
Option Compare Text

Partial Friend Class frmSt_Correl
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills g_resgriddata with a header row plus one row per record of the current page. With
    ''' chkTarget unchecked it holds only the prediction a*x+b from column 0; checked, column 1 is
    ''' the predictor and column 0 the measured value, adding residual and R^2 columns. Example:
    ''' a=2, b=1, predictor 4 and measured 10 give predicted 9 and residual 1.
    ''' </summary>
    Private Function disp_zan_new() As Integer
        On Error GoTo ErrorHandler
        Dim i, n, nc As Integer
        ' pyreg holds one prediction per record; g_nullvalue marks a record whose predictor cell
        ' is blank.
        Dim pyreg(g_rownumber(g_currentpage) - 1) As Double
        Dim r, x, y, ymean, xmean, y2mean, x2mean, xymean As Double

        If chkTarget.Checked = False Then
            g_resgridrow = g_rownumber(g_currentpage)
            g_resgridcol = 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "予測値"
            For i = 0 To g_rownumber(g_currentpage) - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                If gs_data(i, 0) = "" Then
                    g_resgriddata(i + 1, 1) = ""
                Else
                    g_resgriddata(i + 1, 1) = rstat(0).a * gs_data(i, 0) + rstat(0).b
                End If
            Next
        Else
            g_resgridrow = g_rownumber(g_currentpage)
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "実測値"
            g_resgriddata(0, 2) = "予測値"
            g_resgriddata(0, 3) = "残差"
            ymean = 0 : y2mean = 0 : xmean = 0 : x2mean = 0 : xymean = 0
            n = 0
            For i = 0 To g_rownumber(g_currentpage) - 1
                If gs_data(i, 1) <> "" Then
                    pyreg(i) = rstat(0).a * gs_data(i, 1) + rstat(0).b
                Else
                    pyreg(i) = g_nullvalue
                End If
                ' Only records with both a measured value and a prediction enter the sums, so n
                ' counts complete pairs and blank cells never affect R^2.
                If pyreg(i) <> g_nullvalue And gs_data(i, 0) <> "" Then
                    xmean = xmean + gs_data(i, 0)
                    x2mean = x2mean + gs_data(i, 0) ^ 2
                    ymean = ymean + pyreg(i)
                    y2mean = y2mean + (pyreg(i)) ^ 2
                    xymean = xymean + gs_data(i, 0) * pyreg(i)
                    n = n + 1
                End If
            Next
            If n > 0 Then
                ymean = ymean / n
                ' The sums become means, then mean of squares minus squared mean gives the
                ' variances and the analogous step the covariance; r is covariance over the root
                ' of the variance product, the Pearson correlation of measured and predicted.
                y2mean = y2mean / n - ymean ^ 2
                xmean = xmean / n
                x2mean = x2mean / n - xmean ^ 2
                xymean = xymean / n - ymean * xmean
                r = xymean / (x2mean * y2mean) ^ 0.5
            End If
            For i = 0 To g_rownumber(g_currentpage) - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                ' Each cell is filled where its source exists; the residual, measured minus
                ' predicted, needs both.
                If gs_data(i, 0) <> "" And pyreg(i) <> g_nullvalue Then
                    g_resgriddata(i + 1, 1) = gs_data(i, 0)
                    g_resgriddata(i + 1, 2) = pyreg(i)
                    g_resgriddata(i + 1, 3) = gs_data(i, 0) - pyreg(i)
                ElseIf gs_data(i, 0) <> "" Then
                    g_resgriddata(i + 1, 1) = gs_data(i, 0)
                    g_resgriddata(i + 1, 2) = ""
                    g_resgriddata(i + 1, 3) = ""
                ElseIf pyreg(i) <> g_nullvalue Then
                    g_resgriddata(i + 1, 1) = ""
                    g_resgriddata(i + 1, 2) = pyreg(i)
                    g_resgriddata(i + 1, 3) = ""
                Else
                    g_resgriddata(i + 1, 1) = ""
                    g_resgriddata(i + 1, 2) = ""
                    g_resgriddata(i + 1, 3) = ""
                End If
            Next
            g_resgriddata(0, 4) = "R^2"
            If n > 0 Then
                ' R^2 is written only in row 1 of column 4; with no complete pair it stays blank.
                g_resgriddata(1, 4) = Format(r ^ 2, "0.000")
            Else
                g_resgriddata(1, 4) = ""
            End If
        End If
        g_resgridautodecimal = False
        g_resgridcaption = "新データの予測"
        ' Disposing the previous grid first keeps only one result grid form in g_frmResultGrid.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' The second format argument is 2 when measured, predicted and residual columns are
        ' present and 1 for the single prediction column.
        If chkTarget.Checked Then
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        End If
        Return 0
ErrorHandler:
        g_message = "予測値の表示に問題があります。(disp_zan_new)"
        Return 1
    End Function
    ''' <summary>
    ''' Matches each row's group cell (column gs_vardata(0)) against gs_catname1, then collects
    ''' selected, matched rows as group, prediction from that group's own coefficients, and measured
    ''' value.
    ''' </summary>
    Private Function disp_mscat() As Integer '各群の散布図
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        Dim rown As Integer = g_rownumber(g_currentpage)
        Dim catnum(rown - 1) As Integer
        ' catnum stays -1 when the group text matches no category name, which leaves the row out
        ' of both the count and the graph data.
        For i = 0 To rown - 1
            catnum(i) = -1
            For j = 0 To gs_category - 1
                If CStr(g_grid(g_currentpage, i + 1, gs_vardata(0))) = gs_catname1(j) Then
                    catnum(i) = j
                    Exit For
                End If
            Next
        Next
        Dim num As Integer = 0
        For i = 0 To rown - 1
            If g_varselect(i) = 1 And catnum(i) >= 0 Then
                num = num + 1
            End If
        Next
        g_resgraphcaption = "散布図（実測値／予測値）"
        g_graphtype = 15
        g_resgraphrow = num
        g_resgraphcol = 3
        ' num is only an upper bound, since rows whose prediction equals g_nullvalue are skipped
        ' below; g_resgraphrow is cut to k afterwards.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = g_grid(g_currentpage, 0, gs_vardata(0)) '変数名
        g_resgraphdata(0, 2) = "予測値"
        g_resgraphdata(0, 3) = "実測値"
        Dim k As Integer = 0
        Dim meas As Double
        For i = 0 To rown - 1
            If g_varselect(i) = 1 And catnum(i) >= 0 Then
                ' The prediction applies the row's category slope and intercept to the predictor
                ' column gs_vardata(2); column 3 takes the measured value from gs_vardata(1).
                meas = rstat(catnum(i)).a * g_grid(g_currentpage, i + 1, gs_vardata(2)) + rstat(catnum(i)).b
                If meas = g_nullvalue Then
                    Continue For
                End If
                g_resgraphdata(k + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                g_resgraphdata(k + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
                g_resgraphdata(k + 1, 2) = rstat(catnum(i)).a * g_grid(g_currentpage, i + 1, gs_vardata(2)) + rstat(catnum(i)).b
                g_resgraphdata(k + 1, 3) = g_grid(g_currentpage, i + 1, gs_vardata(1))
                k = k + 1
            End If
        Next
        g_resgraphrow = k
        ' Once the graph data is built, every category's coefficients are reset to slope 1 and
        ' intercept 0, so later readers of rstat see the identity line until new values are
        ' stored.
        For i = 0 To gs_category - 1
            rstat(i).a = 1
            rstat(i).b = 0
        Next
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph()
        Return 0
ErrorHandler:
        g_message = "分布図の作成に問題があります。(disp_mscat)"
        Return 1
    End Function
    ''' <summary>
    ''' Copies gs_recnumber(0) records into a two-column graph buffer, yreg as the predicted value
    ''' and gs_data column 0 as the measured value; buffer row i takes record i-1 because row 0 is
    ''' the header.
    ''' </summary>
    Private Function disp_scat() As Integer 'データの散布図
        On Error GoTo ErrorHandler
        g_resgraphcaption = "散布図（実測値／予測値）"
        g_graphtype = 1
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        Dim i As Integer
        For i = 1 To g_resgraphrow
            g_resgraphdata(i, 0) = gs_recname1(i - 1)     '記録名
            g_resgraphdata(i, 1) = yreg(i - 1)
            g_resgraphdata(i, 2) = gs_data(i - 1, 0)
        Next
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph()
        Return 0
ErrorHandler:
        g_message = "分布図の作成に問題があります。(disp_scat)"
        Return 1
    End Function
    ''' <summary>
    ''' For each category j, uses gs_data column 2j as y and column 2j+1 as x with n from
    ''' gs_recnumber(2j), and stores means, sample variances and covariance, r, t, degrees of
    ''' freedom and p in cpstat(j).
    ''' </summary>
    Private Function st_correl() As Integer 'ピアソン相関係数を算出
        On Error GoTo ErrorHandler
        ReDim cpstat(category - 1)
        Dim i, j, n, errcode As Integer
        Dim x, y, x2, y2, xy, mx2, my2, mxy As Double
        For j = 0 To category - 1
            n = gs_recnumber(2 * j)
            x = 0
            y = 0
            x2 = 0
            y2 = 0
            xy = 0
            mx2 = 0
            my2 = 0
            mxy = 0
            For i = 0 To n - 1
                x = x + gs_data(i, 2 * j + 1)
                y = y + gs_data(i, 2 * j)
                x2 = x2 + gs_data(i, 2 * j + 1) ^ 2
                y2 = y2 + gs_data(i, 2 * j) ^ 2
                xy = xy + gs_data(i, 2 * j + 1) * gs_data(i, 2 * j)
            Next
            x = x / n
            y = y / n
            mx2 = x2 / n - x ^ 2
            my2 = y2 / n - y ^ 2
            mxy = xy / n - x * y
            cpstat(j).n = n
            cpstat(j).mx = x
            cpstat(j).my = y
            ' Population moments times n/(n-1) give the sample variances and covariance.
            cpstat(j).vx2 = mx2 * n / (n - 1)
            cpstat(j).vy2 = my2 * n / (n - 1)
            cpstat(j).vxy = mxy * n / (n - 1)
            cpstat(j).r = mxy / (mx2 * my2) ^ 0.5  'r
            ' With |r|=1 the t denominator would be zero, so t and p are set to g_nullvalue
            ' instead.
            If Math.Abs(cpstat(j).r) = 1 Then
                cpstat(j).t = g_nullvalue 't値
                cpstat(j).df = n - 2
                cpstat(j).p = g_nullvalue '有意確立
            Else
                ' t = |r|*sqrt(n-2)/sqrt(1-r^2) with df = n-2; for r=0.6 and n=11 this is
                ' 0.6*3/0.8 = 2.25, and Mutil.pt_dist gives its p.
                cpstat(j).t = Math.Abs(cpstat(j).r) * (n - 2) ^ 0.5 / (1 - (cpstat(j).r) ^ 2) ^ 0.5 't値
                cpstat(j).df = n - 2
                cpstat(j).p = Mutil.pt_dist(cpstat(j).df, cpstat(j).t) '有意確立
            End If
        Next
        Return 0
ErrorHandler:
        errcode = 1
        g_message = "相関係数の設定に問題があります。(st_correl)"
        Return errcode
    End Function
    ''' <summary>
    ''' For each category, ranks column 2j (measured) and column 2j+1 (predicted) with
    ''' Stat.stat_rank, then applies Pearson's formula to the ranks, so r reflects agreement in
    ''' order rather than in value.
    ''' </summary>
    Public Function st_rcorrel() As Integer '順位相関係数を算出
        On Error GoTo ErrorHandler
        ReDim csstat(category - 1)
        Dim i, j, n, j1, error_code, errcode As Integer
        Dim x, y, x2, y2, xy, mx2, my2, mxy As Double
        Dim tmpdata() As Double, trank() As Double, tyrank(,) As Double
        For j = 0 To category - 1
            n = gs_recnumber(2 * j)
            ' The buffers are resized per category because n can differ between categories.
            ReDim tmpdata(n - 1), trank(n - 1), tyrank(n - 1, 1)
            For j1 = 0 To 1  '実測データ（0）、予測値（1）の順に順位をつける
                For i = 0 To n - 1
                    tmpdata(i) = gs_data(i, 2 * j + j1)
                Next
                error_code = Stat.stat_rank(n, tmpdata, trank, st_rcorrel)
                ' A ranking failure jumps to the handler, so the function returns 1 and the
                ' remaining categories are not computed.
                If error_code >= 1 Then GoTo ErrorHandler
                For i = 0 To n - 1
                    tyrank(i, j1) = trank(i)
                Next
            Next
            x = 0 : y = 0 : x2 = 0 : y2 = 0 : xy = 0 : mx2 = 0 : my2 = 0 : mxy = 0
            For i = 0 To n - 1
                x = x + tyrank(i, 1)
                y = y + tyrank(i, 0)
                x2 = x2 + tyrank(i, 1) ^ 2
                y2 = y2 + tyrank(i, 0) ^ 2
                xy = xy + tyrank(i, 1) * tyrank(i, 0)
            Next
            x = x / n
            y = y / n
            mx2 = x2 / n - x ^ 2
            my2 = y2 / n - y ^ 2
            mxy = xy / n - x * y
            ' Only n, covariance, r, t, df and p are kept in csstat; the rank means and variances
            ' are not stored.
            csstat(j).n = n
            csstat(j).vxy = mxy * n / (n - 1)
            csstat(j).r = mxy / (mx2 * my2) ^ 0.5  'r
            ' The same |r|=1 guard as in st_correl avoids a zero denominator in t.
            If Math.Abs(csstat(j).r) = 1 Then
                csstat(j).t = g_nullvalue 't値
                csstat(j).df = n - 2
                csstat(j).p = g_nullvalue '有意確立
            Else
                csstat(j).t = Math.Abs(csstat(j).r) * (n - 2) ^ 0.5 / (1 - (csstat(j).r) ^ 2) ^ 0.5 't値
                csstat(j).df = n - 2
                csstat(j).p = Mutil.pt_dist(csstat(j).df, csstat(j).t) '有意確立
            End If
        Next
        Return 0
ErrorHandler:
        errcode = 1
        g_message = "順位相関係数の設定に問題があります。(st_rcorrel)"
        Return errcode
    End Function

End Class
