' Event handlers for a one-way ANOVA form that load sheet data through stat_makedata in a layout
' chosen by the optData radio buttons, compute summary statistics, and publish them through shared
' globals (g_resgraphdata or g_resgriddata plus caption, size and type) to a result form. Each
' handler fills those globals completely before disposing any earlier result form and creating a
' new one. Failures jump to a local ErrorHandler that shows the current g_message. set_conf2
' computes two-way sums of squares into the shared fields se, sp, sq, si and st from cell arrays
' that must be filled beforehand.
Option Strict Off
Option Explicit On
Partial Friend Class frmStm_Anova
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Builds a bar-graph table with one row per variable, holding the mean and an error bar. Means
	''' and variances come either from stat_mean or, for paired data, from the deviations computed
	''' below.
	''' </summary>
	Private Sub BtnGraph1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGraph1.Click
		On Error GoTo ErrorHandler
		
		g_message = "処理に問題があります。"
		
		
		Dim i1, i2 As Integer
		Dim sum1, sum2 As Double
		Dim tdata2() As Double
		
		Dim ret As Integer
		Dim checkdata As Integer
		If optData1.Checked = True Then
			checkdata = 0
			'1つの列にとりあえず全部読み込み。サブルーチンstat_makedata
			ret = stat_makedata(checkdata)
			' Only a return of exactly 1 from stat_makedata counts as failure here, while
			' stat_mean fails on any value of 1 or more.
			If ret = 1 Then GoTo ErrorHandler
			ret = stat_mean()
			If ret >= 1 Then GoTo ErrorHandler
		ElseIf optData2.Checked = True Then
			checkdata = 3
			'1つの列にとりあえず全部読み込み。サブルーチンstat_makedata
			ret = stat_makedata(checkdata)
			
			If ret = 1 Then GoTo ErrorHandler
			
			'平均値、サンプル数、分散を出す。サブルーチンstat_mean
            ret = stat_mean()

            If ret >= 1 Then GoTo ErrorHandler
        Else
            If optData3.Checked = True Then
                checkdata = 4
                ret = stat_makedata(checkdata)
                If ret = 1 Then GoTo ErrorHandler
                'gs_meanとgs_varとgs_noをつくる
                ReDim gs_mean(gs_varnumber - 1)
                ReDim gs_var(gs_varnumber - 1)
                ReDim gs_no(gs_varnumber - 1)
                ReDim tdata2(gs_recnumber(0) - 1)
                For i1 = 0 To gs_recnumber(0) - 1
                    tdata2(i1) = 0
                    For i2 = 0 To gs_varnumber - 1
                        tdata2(i1) = tdata2(i1) + gs_data(i1, i2)
                    Next i2
                    tdata2(i1) = tdata2(i1) / gs_varnumber
                Next i1
                For i2 = 0 To gs_varnumber - 1
                    sum1 = 0
                    sum2 = 0
                    For i1 = 0 To gs_recnumber(0) - 1
                        sum1 = sum1 + gs_data(i1, i2) - tdata2(i1)
                        sum2 = sum2 + (gs_data(i1, i2) - tdata2(i1)) ^ 2
                    Next i1
                    gs_mean(i2) = sum1 / gs_recnumber(0)
                    ' Shortcut unbiased variance (Σd² − n·mean²)/(n−1). Example: deviations -1 and
                    ' 1 give sum2=2 and mean 0, so the variance is 2/1 − 0 = 2.
                    gs_var(i2) = sum2 / (gs_recnumber(0) - 1) - gs_mean(i2) ^ 2 * gs_recnumber(0) / (gs_recnumber(0) - 1)
                    gs_no(i2) = gs_recnumber(0)
                Next i2
            End If
        End If
        g_resgraphrow = gs_varnumber
        g_resgraphcol = 2
        ' ReDim bounds are inclusive, so the table has gs_varnumber+1 rows and 3 columns. Row 0
        ' holds headers and column 0 holds the variable names.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "平均値"
        g_resgraphdata(0, 2) = "標準誤差"
        For i1 = 0 To g_resgraphrow - 1
            g_resgraphdata(i1 + 1, 0) = gs_varname(i1)
        Next i1
        For i1 = 0 To g_resgraphrow - 1
            g_resgraphdata(i1 + 1, 1) = gs_mean(i1)
            ' With ChkSDev checked the bar shows sqrt(var), the standard deviation; otherwise it
            ' shows sqrt(var/n), the standard error.
            If ChkSDev.Checked Then
                g_resgraphdata(i1 + 1, 2) = gs_var(i1) ^ 0.5
            Else
                g_resgraphdata(i1 + 1, 2) = (gs_var(i1) / gs_no(i1)) ^ 0.5
            End If
        Next i1
        If ChkSDev.Checked Then
            g_resgraphcaption = "標準偏差付き棒グラフ"
        Else
            g_resgraphcaption = "標準誤差付き棒グラフ"
        End If
		' The graph type, caption and data must all be set before the new frmResultGraph is
		' constructed.
		g_graphtype = 26
		
		If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
		g_frmResultGraph = New frmResultGraph
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly) 'error handling
	End Sub
	
	''' <summary>
	''' Builds a line-graph table with one point per record, for paired data only. Each point is the
	''' mean across the variables, with the standard error of that mean.
	''' </summary>
	Private Sub BtnGraph2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGraph2.Click
		On Error GoTo ErrorHandler
		
		g_message = "処理に問題があります。"
		
		
		Dim j, k As Integer
		Dim sum1, sum2 As Double
		Dim tdata2(), vdata2() As Double
		Dim ret As Integer
		
		' Any layout other than the two unpaired ones is accepted, and the data is always read in
		' mode 4.
		If optData1.Checked = True Or optData2.Checked = True Then
			g_message = "対応のあるデータからにして再度実行して下さい。"
			GoTo ErrorHandler
		End If
		
		ret = stat_makedata(4)
		If ret = 1 Then GoTo ErrorHandler
		
		ReDim tdata2(gs_recnumber(0) - 1)
		ReDim vdata2(gs_recnumber(0) - 1)
		For j = 0 To gs_recnumber(0) - 1
			sum1 = 0
			sum2 = 0
			For k = 0 To gs_varnumber - 1
				sum1 = sum1 + gs_data(j, k)
				sum2 = sum2 + gs_data(j, k) ^ 2
			Next k
			tdata2(j) = sum1 / gs_varnumber
			' Per-record unbiased variance across variables. Example: values 2, 4 and 6 give
			' sum2=56 and mean 4, so the variance is 56/2 − 16·3/2 = 4 and the error is sqrt(4/3)
			' ≈ 1.155.
			vdata2(j) = sum2 / (gs_varnumber - 1) - tdata2(j) ^ 2 * gs_varnumber / (gs_varnumber - 1)
		Next j
        g_resgraphrow = gs_recnumber(0)
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "平均値"
        g_resgraphdata(0, 2) = "標準誤差"
        For j = 0 To g_resgraphrow - 1
            g_resgraphdata(j + 1, 0) = gs_recname1(j)
        Next
        For j = 0 To g_resgraphrow - 1
            g_resgraphdata(j + 1, 1) = tdata2(j)
            ' Abs keeps the square root defined when rounding in the shortcut formula yields a
            ' tiny negative variance, for example when all values in a record are equal.
            g_resgraphdata(j + 1, 2) = (Math.Abs(vdata2(j)) / gs_varnumber) ^ 0.5
        Next
        g_resgraphcaption = "誤差付き折れ線グラフ"
        g_graphtype = 27
		
		If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
		g_frmResultGraph = New frmResultGraph
		' graph_notes and the refresh are applied after construction, so the picture is redrawn
		' with notes set to 0.
		g_frmResultGraph.graph_notes = 0
		g_frmResultGraph.pctGraph.Refresh()
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly) 'error handling
	End Sub
	
	''' <summary>
	''' One-way ANOVA from summary statistics rather than raw values. Each column stacks count, mean
	''' and SD rows for each group, and the handler outputs the F test plus pairwise pooled t
	''' p-values.
	''' </summary>
	Private Sub cmdVarp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVarp.Click
		On Error GoTo ErrorHandler
		
		Dim ret As Integer
		Dim i, j, k As Integer
		Dim maxx As Integer
		Dim agr() As Integer
		Dim aagr(,) As Integer
		Dim as_av(,) As Double
		Dim adata2(,) As Double
		Dim sum1(), sum2() As Double
		Dim agr2(), tsum() As Integer
		Dim sum5() As Integer
		Dim sum6(), sum7() As Double
		Dim gmean() As Double
		Dim adata3(,,) As Double
		
		Dim temp_ss() As Double
		Dim temp_var() As Double
		Dim temp_msb() As Double
		Dim temp_msw() As Double
		Dim temp_f() As Double
		Dim temp_p() As Double
		Dim temp_no() As Integer
		Dim temp_no2() As Integer
		
		Dim tsjdata As Double
		Dim tsjse As Double
		Dim x As Double
		
		
		
		'データをとりあえず入れる
		'１列か２列にするかにて呼ぶサブルーチンも変える
		'もとのデータの形式による
		ret = stat_makedata(3)
		If ret = 1 Then GoTo ErrorHandler
		
		
		ReDim agr(gs_varnumber - 1)
		maxx = 0
		' Each column's row count must be a multiple of 3: nine rows give three groups, while ten
		' rows stop with the layout message. maxx tracks the largest group count for sizing the
		' arrays.
		For i = 0 To gs_varnumber - 1
			If gs_recnumber(i) Mod 3 = 0 Then
				agr(i) = CInt(gs_recnumber(i) / 3)
			Else
				g_message = "行は、データ数、平均値、標準偏差の 3行*群数 です。"
				GoTo ErrorHandler
			End If
			If maxx < agr(i) Then maxx = agr(i)
		Next 
		
		
		' Arrays are sized for the largest column, so columns with fewer groups leave their
		' trailing slots at zero, and those slots are never read.
		ReDim aagr(maxx - 1, gs_varnumber - 1)
		ReDim as_av(maxx - 1, gs_varnumber - 1)
		ReDim adata2(maxx - 1, gs_varnumber - 1)
		
		ReDim sum2(gs_varnumber - 1)
		ReDim gmean(gs_varnumber - 1)
		ReDim sum1(gs_varnumber - 1)
		ReDim sum6(gs_varnumber - 1)
		ReDim agr2(gs_varnumber - 1)
		ReDim sum5(gs_varnumber - 1)
		ReDim sum7(gs_varnumber - 1)
		ReDim adata3(maxx - 1, maxx - 1, gs_varnumber - 1)
		
		
        For i = 0 To gs_varnumber - 1
            agr2(i) = 0
            sum2(i) = 0
            sum1(i) = 0
            sum6(i) = 0
            For j = 0 To agr(i) - 1
                ' Rows 3j, 3j+1 and 3j+2 hold group j's count, mean and SD; the SD is squared into
                ' a variance.
                aagr(j, i) = gs_data(3 * j, i)
                as_av(j, i) = gs_data(3 * j + 1, i)
                adata2(j, i) = gs_data(3 * j + 2, i) ^ 2
                agr2(i) = agr2(i) + aagr(j, i)
                sum2(i) = sum2(i) + aagr(j, i) * as_av(j, i)
                ' sum1 is the within-group sum of squares Σ(n−1)s², and sum6 accumulates Σn·mean²
                ' before being turned into the between-group sum of squares.
                sum1(i) = sum1(i) + (aagr(j, i) - 1) * adata2(j, i)
                sum6(i) = sum6(i) + aagr(j, i) * as_av(j, i) ^ 2
            Next 
            ' gmean is the count-weighted grand mean. Subtracting N·gmean² gives the between-group
            ' sum of squares, and sum7 is the pooled within-group variance on N−groups df.
            gmean(i) = sum2(i) / agr2(i)
            sum6(i) = sum6(i) - agr2(i) * gmean(i) ^ 2
            sum5(i) = agr2(i) - agr(i)
            sum7(i) = sum1(i) / (agr2(i) - agr(i))
            For j = 0 To agr(i) - 1
                For k = 0 To agr(i) - 1
                    tsjdata = as_av(j, i) - as_av(k, i)
                    ' Pooled t for groups j and k; the diagonal is 0. Example: n=10, 10, means 5
                    ' and 7, SD 2 give pooled variance 4 and t = −2/(2·sqrt(0.2)) ≈ −2.236.
                    tsjse = sum7(i) ^ 0.5 * (1 / aagr(j, i) + 1 / aagr(k, i)) ^ 0.5
                    adata3(j, k, i) = tsjdata / tsjse
                Next 
            Next 
        Next i
		
		ReDim temp_ss(gs_varnumber - 1)
		ReDim temp_var(gs_varnumber - 1)
		ReDim temp_msb(gs_varnumber - 1)
		ReDim temp_msw(gs_varnumber - 1)
		ReDim temp_f(gs_varnumber - 1)
		ReDim temp_p(gs_varnumber - 1)
		ReDim temp_no(gs_varnumber - 1)
		ReDim temp_no2(gs_varnumber - 1)
		ReDim tsum(gs_varnumber - 1)
		
        For i = 0 To gs_varnumber - 1
            ' Same example: SSB=250+490−720=20 on 1 df and SSW=72 on 18 df, so MSB=20, MSW=4 and
            ' F=5, which equals t² for two groups.
            temp_ss(i) = sum1(i) + sum6(i)
            temp_no(i) = agr2(i) - 1
            temp_no2(i) = agr(i) - 1
            tsum(i) = agr2(i) - agr(i)
            temp_var(i) = temp_ss(i) / temp_no(i)
            temp_msb(i) = sum6(i) / temp_no2(i)
            temp_msw(i) = sum1(i) / tsum(i)
            temp_f(i) = temp_msb(i) / temp_msw(i)
            ' The value from pf_dist, given between df, within df and F, fills the P値 cell.
            temp_p(i) = pf_dist(temp_no2(i), tsum(i), temp_f(i))
        Next i
		
		' A single column gets the full ANOVA table plus a pairwise matrix, with width max(4,
		' groups) so both parts fit.
		If gs_varnumber = 1 Then
			g_resgridrow = 5 + agr(0)
			If agr(0) <= 4 Then
				g_resgridcol = 4
			Else
				g_resgridcol = agr(0)
			End If
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			g_resgriddata(1, 0) = "全変動"
			g_resgriddata(2, 0) = "水準間"
			g_resgriddata(3, 0) = "水準内"
			g_resgriddata(0, 1) = "平方和"
			g_resgriddata(1, 1) = temp_ss(0)
			g_resgriddata(2, 1) = sum6(0)
			g_resgriddata(3, 1) = sum1(0)
			g_resgriddata(0, 2) = "自由度"
			g_resgriddata(1, 2) = Format(temp_no(0))
			g_resgriddata(2, 2) = Format(temp_no2(0))
			g_resgriddata(3, 2) = Format(tsum(0))
			g_resgriddata(0, 3) = "不偏分散"
			g_resgriddata(1, 3) = temp_var(0)
			g_resgriddata(2, 3) = temp_msb(0)
			g_resgriddata(3, 3) = temp_msw(0)
			g_resgriddata(0, 4) = "F値"
			g_resgriddata(1, 4) = Format(temp_f(0))
			g_resgriddata(2, 4) = "P値"
			g_resgriddata(3, 4) = Format(temp_p(0))
			
			g_resgriddata(4, 0) = "Pooled t 検定"
			g_resgriddata(5, 0) = "分散分析有意なら"
            For i = 0 To agr(0) - 1
                g_resgriddata(6 + i, 0) = "  群" & Format(i + 1)
                g_resgriddata(5, i + 1) = "  群" & Format(i + 1)
                For j = 0 To agr(0) - 1
                    ' Each pairwise cell doubles pt_dist of |t| using the pooled within-group df
                    ' in sum5.
                    x = 2 * pt_dist(sum5(0), Math.Abs(adata3(i, j, 0)))
                    g_resgriddata(6 + i, j + 1) = Format(x)
                Next j
            Next i
			g_resgridautodecimal = False
			
			g_resgridcaption = "1元配置分散分析"
			If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(1, 1, 3, 1, "0.000")
			g_frmResultGrid.set_format(1, 3, 3, 3, "0.000")
			g_frmResultGrid.set_format(1, 4, 3, 4, "0.0000")
			' The pairwise block spans rows 6 to 5+agr(0) and columns 1 to agr(0), the range
			' passed here with four decimals.
			g_frmResultGrid.set_format(6, 1, 5 + agr(0), agr(0), "0.0000")
		Else
			' With several columns, each column is analysed separately and gets one row of df1,
			' df2, F and P.
			g_resgridrow = gs_varnumber
			g_resgridcol = 4 'df1,df2,f,p
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			For i = 0 To gs_varnumber - 1
				g_resgriddata(i + 1, 0) = gs_varname(i)
			Next 
			g_resgriddata(0, 1) = "自由度1"
			g_resgriddata(0, 2) = "自由度2"
			g_resgriddata(0, 3) = "F値"
			g_resgriddata(0, 4) = "P値"
			For i = 0 To gs_varnumber - 1
				g_resgriddata(i + 1, 1) = Format(temp_no2(i))
				g_resgriddata(i + 1, 2) = Format(tsum(i))
				g_resgriddata(i + 1, 3) = temp_f(i)
				g_resgriddata(i + 1, 4) = temp_p(i)
			Next 
			g_resgridautodecimal = False
			g_resgridcaption = "1元配置分散分析"
			If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(1, 3, g_resgridrow, 3, "0.000")
			g_frmResultGrid.set_format(1, 4, g_resgridrow, 4, "0.0000")
		End If
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly) 'error handling
	End Sub
	
	
	''' <summary>
	''' Shows a sample grid in the summary layout cmdVarp expects: two groups per variable, each as
	''' count, mean and SD rows, for four variables. g_message is not set here, so an error shows
	''' whatever message was left from before.
	''' </summary>
	Private Sub cmdTForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTForm.Click
		On Error GoTo ErrorHandler
		
		
		g_resgridrow = 6
		g_resgridcol = 4
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		Dim i As Integer
		For i = 0 To 1
			g_resgriddata(3 * i + 1, 0) = "データ数"
			g_resgriddata(3 * i + 2, 0) = "平均値"
			g_resgriddata(3 * i + 3, 0) = "標準偏差"
		Next 
		g_resgriddata(0, 1) = "変数１"
		g_resgriddata(0, 2) = "変数２"
		g_resgriddata(0, 3) = "変数３"
		g_resgriddata(0, 4) = "変数４"
		g_resgriddata(1, 1) = "20"
		g_resgriddata(1, 2) = "24"
		g_resgriddata(1, 3) = "28"
		g_resgriddata(1, 4) = "19"
		g_resgriddata(4, 1) = "22"
		g_resgriddata(4, 2) = "21"
		g_resgriddata(4, 3) = "26"
		g_resgriddata(4, 4) = "118"
		g_resgriddata(2, 1) = "135.2"
		g_resgriddata(2, 2) = "6.8"
		g_resgriddata(2, 3) = "25.3"
		g_resgriddata(2, 4) = "16.9"
		g_resgriddata(5, 1) = "138.1"
		g_resgriddata(5, 2) = "5.2"
		g_resgriddata(5, 3) = "29.4"
		g_resgriddata(5, 4) = "17.4"
		g_resgriddata(3, 1) = "10.3"
		g_resgriddata(3, 2) = "1.2"
		g_resgriddata(3, 3) = "3.4"
		g_resgriddata(3, 4) = "2.8"
		g_resgriddata(6, 1) = "10.8"
		g_resgriddata(6, 2) = "1.5"
		g_resgriddata(6, 3) = "2.6"
		g_resgriddata(6, 4) = "3.0"
		g_resgridautodecimal = False
        g_resgridcaption = "集計からのデータ形式"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly) 'error handling
	End Sub


    ''' <summary>
    ''' Opens a fresh frmMultiCo and copies the current data-layout choice to its matching radio
    ''' button.
    ''' </summary>
    Private Sub cmdMultiCo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMultiCo.Click
        If Not IsNothing(g_frmMultiCo) Then g_frmMultiCo.Dispose()
        g_frmMultiCo = New frmMultiCo
        If optData1.Checked Then
            g_frmMultiCo.rdbData1.Checked = True
        ElseIf optData2.Checked Then
            g_frmMultiCo.rdbData2.Checked = True
        ElseIf optData3.Checked Then
            g_frmMultiCo.rdbData3.Checked = True
        End If

    End Sub


    ''' <summary>
    ''' Two-way ANOVA sums of squares from adata3(row level, column level, replicate). Returns 0 on
    ''' success, or 1 with g_message set. gs_no2 must already hold cell counts, with row totals at
    ''' column maxcat(1), column totals at row maxcat(0) and the grand total at the corner.
    ''' </summary>
    Private Function set_conf2() As Integer
        On Error GoTo ErrorHandler

        Dim i1, i2, taibyou As Integer
        Dim sum11 As Double

        ' gs_mean2 gets an extra row and column for the marginal means, while gs_var2 holds cell
        ' variances only.
        ReDim gs_mean2(maxcat(0), maxcat(1))
        ReDim gs_var2(maxcat(0) - 1, maxcat(1) - 1)

        For i1 = 0 To maxcat(0) - 1
            For taibyou = 0 To maxcat(1) - 1
                sum11 = 0
                For i2 = 0 To gs_no2(i1, taibyou) - 1
                    sum11 = sum11 + adata3(i1, taibyou, i2)
                Next i2
                gs_mean2(i1, taibyou) = sum11 / gs_no2(i1, taibyou)
            Next taibyou
        Next i1
        For i1 = 0 To maxcat(0) - 1
            sum11 = 0
            For taibyou = 0 To maxcat(1) - 1
                sum11 = sum11 + gs_mean2(i1, taibyou) * gs_no2(i1, taibyou)
            Next taibyou
            ' Marginal means are count-weighted averages of the cell means, divided by the margin
            ' totals stored in gs_no2.
            gs_mean2(i1, maxcat(1)) = sum11 / gs_no2(i1, maxcat(1))
        Next i1
        For taibyou = 0 To maxcat(1) - 1
            sum11 = 0
            For i1 = 0 To maxcat(0) - 1
                sum11 = sum11 + gs_mean2(i1, taibyou) * gs_no2(i1, taibyou)
            Next i1
            gs_mean2(maxcat(0), taibyou) = sum11 / gs_no2(maxcat(0), taibyou)
        Next taibyou

        sum11 = 0
        For i1 = 0 To maxcat(0) - 1
            For taibyou = 0 To maxcat(1) - 1
                sum11 = sum11 + gs_mean2(i1, taibyou) * gs_no2(i1, taibyou)
            Next taibyou
        Next i1
        gs_mean2(maxcat(0), maxcat(1)) = sum11 / gs_no2(maxcat(0), maxcat(1))

        For i1 = 0 To maxcat(0) - 1
            For taibyou = 0 To maxcat(1) - 1
                sum11 = 0
                For i2 = 0 To gs_no2(i1, taibyou) - 1
                    sum11 = sum11 + (adata3(i1, taibyou, i2) - gs_mean2(i1, taibyou)) ^ 2
                Next i2
                ' Unbiased cell variance, so cells with one observation divide by zero.
                gs_var2(i1, taibyou) = sum11 / (gs_no2(i1, taibyou) - 1)
            Next taibyou
        Next i1
        se = 0
        For i1 = 0 To maxcat(0) - 1
            For taibyou = 0 To maxcat(1) - 1
                For i2 = 0 To gs_no2(i1, taibyou) - 1
                    se = se + (adata3(i1, taibyou, i2) - gs_mean2(i1, taibyou)) ^ 2
                Next i2
            Next taibyou
        Next i1
        si = 0
        For i1 = 0 To maxcat(0) - 1
            For taibyou = 0 To maxcat(1) - 1
                ' Interaction term: each cell mean minus its row and column means plus the grand
                ' mean, squared and weighted by the cell count.
                si = si + gs_no2(i1, taibyou) * (gs_mean2(i1, taibyou) - gs_mean2(i1, maxcat(1)) - gs_mean2(maxcat(0), taibyou) + gs_mean2(maxcat(0), maxcat(1))) ^ 2
            Next taibyou
        Next i1

        sp = 0
        For i1 = 0 To maxcat(0) - 1
            sp = sp + gs_no2(i1, maxcat(1)) * (gs_mean2(i1, maxcat(1)) - gs_mean2(maxcat(0), maxcat(1))) ^ 2
        Next i1
        sq = 0
        For taibyou = 0 To maxcat(1) - 1
            sq = sq + gs_no2(maxcat(0), taibyou) * (gs_mean2(maxcat(0), taibyou) - gs_mean2(maxcat(0), maxcat(1))) ^ 2
        Next taibyou
        ' st is formed as the sum of the four components, not from deviations about the grand
        ' mean.
        st = se + sp + sq + si
        Return 0
ErrorHandler:
        ' Reached only through On Error, because the success path returns before this label.
        set_conf2 = 1
        g_message = "2元配置信頼性分析の計算に問題があります。(set_conf2)"
        Exit Function
    End Function


    ''' <summary>
    ''' Replaces any open frmOEDesign with a new instance.
    ''' </summary>
    Private Sub cmdOEDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not IsNothing(g_frmOEDesign) Then g_frmOEDesign.Dispose()
        g_frmOEDesign = New frmOEDesign
    End Sub
End Class
