' Builds frequency tables, histograms, normal probability plots, summary statistics, box plots,
' Kolmogorov-Smirnov, approximate Shapiro-Wilk and Grubbs-Smirnov outlier checks, and row totals
' from columns picked on the current grid page. Most button handlers first map the checked layout
' option to a dataform code: optData1 groups by the first column, optData2 uses by-group data and
' optData3 uses paired data. They then check how many columns are picked and call stat_makedata,
' which leaves the data in shared globals such as gs_data, gs_recnumber, gs_varnumber and
' gs_varname. Each handler computes from those globals and fills global result buffers
' (g_resgrid*, g_resgraph*, or text queued through resprint) before disposing any previous result
' window and building a new one. set_freq fills the private class tables that cmdFreq_Click and
' cmdHist_Click read right after it returns, and cmdRead_Click fills cmbVar with the entry texts
' the other handlers rebuild to find the chosen column.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmSt_QBase
#Region "Private Member Variables"
    ''' <summary>
    ''' Record count of every variable, copied from gs_recnumber by set_freq; it is the denominator
    ''' of the relative and cumulative percentages.
    ''' </summary>
    Private s_fn() As Integer
    ''' <summary>
    ''' Per-variable number of classes, Int((end − s_finit) / s_fdx) + 1. Here end is that
    ''' variable's maximum, or the txtFin value, after the tolerance nudge. cmdFreq_Click and
    ''' cmdHist_Click use it as the row count when one variable is shown.
    ''' </summary>
    Private s_fdiv() As Integer
    ''' <summary>
    ''' Class count reaching the largest adjusted end seen in set_freq, computed from an end value
    ''' that starts at 0 and only grows; it sizes the class dimension of s_fdata and the rows of the
    ''' all-variables outputs.
    ''' </summary>
    Private s_maxdiv As Integer
    ''' <summary>
    ''' Class table indexed (variable, class, k): k = 0 is the count, 1 the relative frequency in
    ''' percent, 2 the cumulative count and 3 the cumulative percent. It is declared Object, so
    ''' arithmetic on its cells relies on late binding under Option Strict Off.
    ''' </summary>
    Private s_fdata(,,) As Object
    ''' <summary>
    ''' Lower edge of the first class: the txtInit value when that box is not empty, otherwise
    ''' gs_init.
    ''' </summary>
    Private s_finit As Double
    ''' <summary>
    ''' Class width: the txtDx value when that box is not empty, otherwise gs_div. Every class edge
    ''' is s_finit + s_fdx * j.
    ''' </summary>
    Private s_fdx As Double
#End Region

#Region "Form Create Dispose Related"

	'******************************************************************************************************
	' 度数分布の設定
	'
	' Sub名　　  set_freq
	'
	' 機能説明　 なし
	'
	' 返り値　　 なし
	'
	' 変数説明　なし
	'
	' 機能 　　　関数(Function),サブルーチン(Sub)
	'　stat_histscale,quick_sort
	'
	' Update     2004/09/09(金)　2004/08/31(火)
	'******************************************************************************************************

	Private Function set_freq(ByVal obs As Integer) As Integer
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Builds the class tables for one column (obs >= 0) or for every column (obs = −1) and
        ' returns 0 on success, 1 on failure. The message is set first so that explicit jumps and
        ' runtime errors routed by On Error both leave a meaningful g_message for the caller to
        ' show.
        g_message = "度数分布の設定に問題があります。(set_freq)"
        Dim ret As Integer
        Dim fbegin, ffin, fdataarea As Double
        Dim i, ii, j, jj, kk As Integer
        Dim fmax, fmin As Double
        Dim tmp As Integer
        Dim fuperlimit As Double
        Dim flowerlimit As Double
        Dim errdiv As Integer

        ' Finds the overall minimum, the maximum and the record count tmp, seeded from row 0. For
        ' one column only that column is scanned; otherwise every column is scanned and tmp
        ' becomes the total, e.g. columns of 4 and 6 records give tmp = 10.
        If obs >= 0 Then
            fmax = gs_data(0, obs)
            fmin = gs_data(0, obs)
            tmp = 0
            For j = 0 To gs_recnumber(obs) - 1
                If fmax < gs_data(j, obs) Then
                    fmax = gs_data(j, obs)
                End If
                If fmin > gs_data(j, obs) Then
                    fmin = gs_data(j, obs)
                End If
            Next

            tmp = gs_recnumber(obs)
        Else
            fmax = gs_data(0, 0)
            fmin = gs_data(0, 0)
            tmp = 0
            For ii = 0 To gs_varnumber - 1
                For j = 0 To gs_recnumber(ii) - 1
                    If fmax < gs_data(j, ii) Then
                        fmax = gs_data(j, ii)
                    End If
                    If fmin > gs_data(j, ii) Then
                        fmin = gs_data(j, ii)
                    End If
                Next
                tmp = tmp + gs_recnumber(ii)
            Next
        End If

        'データの最大、最小値から小数点以下の桁数を決定
        errdiv = stat_histscale(fmin, fmax, tmp)
        ' stat_histscale receives the range and the count and reports failure as 1; the class
        ' tables have not been resized yet at this point, and the caller gets 1.
        If errdiv = 1 Then
            GoTo ErrorHandler
        End If

        ' A value typed by the user takes precedence over gs_init and gs_div; Val reads only the
        ' leading number of the text.
        If txtInit.Text <> "" Then
            s_finit = Val(txtInit.Text)
        Else
            s_finit = gs_init
        End If
        If txtDx.Text <> "" Then
            s_fdx = Val(txtDx.Text)
        Else
            s_fdx = gs_div
        End If

        ' Counts are copied for all variables even in single-column mode, so s_fn holds a value
        ' for any column index passed in.
        ReDim s_fn(gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            s_fn(i) = gs_recnumber(i)
        Next
        ReDim s_fdiv(gs_varnumber - 1)
        ' Single-column path: only row obs of the class tables is filled.
        If obs >= 0 Then
            ffin = 0
            ' fbegin here holds the column maximum, the end of the data range, not a start.
            fbegin = gs_data(0, obs)
            For i = 0 To s_fn(obs) - 1
                If fbegin < gs_data(i, obs) Then
                    fbegin = gs_data(i, obs)
                End If
            Next

            ' A non-empty txtFin replaces the data maximum as the end value.
            If txtFin.Text <> "" Then
                fbegin = Val(txtFin.Text)
            End If

            ' optEq1 selects classes closed on the left (lower <= x < upper); the other option
            ' selects classes closed on the right. The end is nudged up by g_err0 * |end| in the
            ' first case and down in the second, so an end lying exactly on an edge gives the
            ' right class count. With start 0, width 10 and end 50, right-closed gives Int(4.999…)
            ' + 1 = 5 classes ending (40, 50]. Left-closed keeps 6 classes, so 50 lands in [50,
            ' 60).
            If optEq1.Checked Then
                fbegin = fbegin + g_err0 * Math.Abs(fbegin)
            Else
                fbegin = fbegin - g_err0 * Math.Abs(fbegin)
            End If
            ' ffin starts at 0 and keeps the larger end, so s_maxdiv is computed from max(0, end).
            If ffin < fbegin Then
                ffin = fbegin
            End If
            ' Class count for this column. Example: start 0, width 10, end 47 gives Int(4.7) + 1 =
            ' 5 classes covering 0 to 50.
            s_fdiv(obs) = Int((fbegin - s_finit) / s_fdx) + 1
            ' An end below the start yields a count of 0 or less, which is replaced by 2.
            If s_fdiv(obs) <= 0 Then
                s_fdiv(obs) = 2
                fbegin = s_finit + 2 * s_fdx
            End If
            ' Same formula applied to ffin; when the end is at least 0 and no replacement happened
            ' above, this equals s_fdiv(obs).
            s_maxdiv = Int((ffin - s_finit) / s_fdx) + 1
            If s_fdiv(obs) < 1 Then
                'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                g_message = "処理できないデータが含まれています。(set_freq)"
                GoTo ErrorHandler
            End If
            ' The table is sized for every variable, but in this path only row obs is initialised
            ' and filled; cells of the other variables stay Nothing.
            ReDim s_fdata(gs_varnumber - 1, s_maxdiv - 1, 3)
            For j = 0 To s_maxdiv - 1
                s_fdata(obs, j, 0) = 0
            Next
            ' Each record is tested against every class, so the work grows as records × classes.
            ' Both edges are shifted by s_fdx * g_err0, down for left-closed and up for
            ' right-closed classes, so a value on an edge is counted in the intended class after
            ' rounding. With width 10, the value 10 goes to [10, 20) in left-closed mode and to
            ' (0, 10] in right-closed mode. Values below the start or beyond the last class are
            ' counted nowhere.
            For i = 0 To s_fn(obs) - 1
                For j = 0 To s_maxdiv - 1
                    If optEq1.Checked Then
                        flowerlimit = s_finit + s_fdx * j - s_fdx * g_err0
                        fuperlimit = s_finit + s_fdx * (j + 1) - s_fdx * g_err0
                    Else
                        flowerlimit = s_finit + s_fdx * j + s_fdx * g_err0
                        fuperlimit = s_finit + s_fdx * (j + 1) + s_fdx * g_err0
                    End If
                    If gs_data(i, obs) >= flowerlimit And gs_data(i, obs) < fuperlimit Then
                        s_fdata(obs, j, 0) = s_fdata(obs, j, 0) + 1
                    End If
                Next
            Next
            ' Derives the other three columns in one pass; the cumulative count needs class j − 1
            ' done first. Example with n = 10 and counts 2, 3, 5: relative 20, 30, 50; cumulative
            ' 2, 5, 10; cumulative percent 20, 50, 100. Values outside every class still count in
            ' n, so the last cumulative percent can stay below 100.
            For j = 0 To s_maxdiv - 1
                s_fdata(obs, j, 1) = s_fdata(obs, j, 0) / s_fn(obs) * 100
                If j = 0 Then
                    s_fdata(obs, j, 2) = s_fdata(obs, j, 0)
                Else
                    s_fdata(obs, j, 2) = s_fdata(obs, j - 1, 2) + s_fdata(obs, j, 0)
                End If
                s_fdata(obs, j, 3) = s_fdata(obs, j, 2) / s_fn(obs) * 100
            Next
        Else
            ' All-columns path: each column gets its own class count from its own maximum (or
            ' txtFin), while ffin keeps the largest adjusted end so s_maxdiv covers every column.
            ffin = 0
            For kk = 0 To gs_varnumber - 1
                fbegin = gs_data(0, kk)
                For i = 0 To s_fn(kk) - 1
                    If fbegin < gs_data(i, kk) Then
                        fbegin = gs_data(i, kk)
                    End If
                Next

                If txtFin.Text <> "" Then
                    fbegin = Val(txtFin.Text)
                End If

                If optEq1.Checked Then
                    fbegin = fbegin + g_err0 * Math.Abs(fbegin)
                Else
                    fbegin = fbegin - g_err0 * Math.Abs(fbegin)
                End If
                If ffin < fbegin Then
                    ffin = fbegin
                End If

                s_fdiv(kk) = Int((fbegin - s_finit) / s_fdx) + 1
                If s_fdiv(kk) <= 0 Then
                    s_fdiv(kk) = 2
                    fbegin = s_finit + 2 * s_fdx
                End If

            Next kk
            s_maxdiv = Int((ffin - s_finit) / s_fdx) + 1
            ' A single column whose class count is below 1 aborts the whole table with the
            ' unprocessable-data message.
            For i = 0 To gs_varnumber - 1
                If s_fdiv(i) < 1 Then
                    'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                    g_message = "処理できないデータが含まれています。(set_freq)"
                    GoTo ErrorHandler
                End If
            Next
            ' Shared class dimension: every column gets s_maxdiv classes, so a column with a
            ' smaller maximum simply has trailing zero counts.
            ReDim s_fdata(gs_varnumber - 1, s_maxdiv - 1, 3)
            For kk = 0 To gs_varnumber - 1
                For j = 0 To s_maxdiv - 1
                    s_fdata(kk, j, 0) = 0
                Next
                For i = 0 To s_fn(kk) - 1
                    For j = 0 To s_maxdiv - 1
                        ' In this path the tolerance is multiplicative: each edge is scaled by (1
                        ' − g_err0) or (1 + g_err0) rather than shifted by s_fdx * g_err0. A
                        ' positive edge moves down or up as in the single-column path. A negative
                        ' edge moves the opposite way, and an edge of 0 does not move.
                        If optEq1.Checked Then
                            flowerlimit = (s_finit + s_fdx * j) * (1 - g_err0)
                            fuperlimit = (s_finit + s_fdx * (j + 1)) * (1 - g_err0)
                        Else
                            flowerlimit = (s_finit + s_fdx * j) * (1 + g_err0)
                            fuperlimit = (s_finit + s_fdx * (j + 1)) * (1 + g_err0)
                        End If
                        If gs_data(i, kk) >= flowerlimit And gs_data(i, kk) < fuperlimit Then
                            s_fdata(kk, j, 0) = s_fdata(kk, j, 0) + 1
                        End If
                    Next
                Next
                ' Same percentage and cumulative derivation as the single-column path, with each
                ' column's own record count as the denominator.
                For j = 0 To s_maxdiv - 1
                    s_fdata(kk, j, 1) = s_fdata(kk, j, 0) / s_fn(kk) * 100
                    If j = 0 Then
                        s_fdata(kk, j, 2) = s_fdata(kk, j, 0)
                    Else
                        s_fdata(kk, j, 2) = s_fdata(kk, j - 1, 2) + s_fdata(kk, j, 0)
                    End If
                    s_fdata(kk, j, 3) = s_fdata(kk, j, 2) / s_fn(kk) * 100
                Next
            Next
        End If
        'UPGRADE_WARNING: オブジェクト set_freq の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        set_freq = 0
        Exit Function
' Reached by explicit jumps and by runtime errors alike; returns 1 and leaves g_message holding
' the last text set.
ErrorHandler:
        'UPGRADE_WARNING: オブジェクト set_freq の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        set_freq = 1
        Exit Function

    End Function
#End Region

#Region "Button Related"


    ''' <summary>
    ''' cmdNormDist_Click works on a single column index, so choosing the "すべて" (all variables)
    ''' entry disables its button, and any other entry enables it again.
    ''' </summary>
    Private Sub cmbVar_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbVar.SelectedIndexChanged

        If cmbVar.Text = "すべて" Then
            cmdNormDist.Enabled = False
            Exit Sub
        End If
        cmdNormDist.Enabled = True

    End Sub

	'******************************************************************************************
	' 度数分布表  （事前集計）
	'
	' Sub名　　  cmdFreq_Click
	'
	' 機能説明　 なし
	'
	' 返り値　　 なし
	'
	' 変数説明　なし
	'
	' 機能 　　　関数(Function),サブルーチン(Sub)
	'　stat_makedata,gs_finit,gd_fdx,gs_finit_ok,gd_fdx_ok
	'　,set_freq
	'
	' Update     2024/01/28(日)
	'******************************************************************************************
    Private Sub cmdFreq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFreq.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Shows a frequency table: validates the picked columns, loads them with stat_makedata,
        ' resolves the combo choice to a column index, calls set_freq and copies the class tables
        ' into the result grid buffers.
        g_message = "処理できません。"

        'UPGRADE_WARNING: オブジェクト dataform の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
		Dim dataform As Integer
        ' Layout checks shared with the other handlers: optData1 needs exactly two picked columns
        ' and gives dataform 0; optData2 gives 3; optData3 needs at least two and gives 10. With
        ' no option checked, dataform stays 0 and no count check runs.
        If optData1.Checked Then
            'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            If gs_pvarnumber <> 2 Then
                'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                g_message = "変数を2つ選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 0
        ElseIf optData2.Checked Then
             ' When the current page has a single column, the pick list is replaced by that one
             ' column (index 1) whatever the user picked; otherwise at least one picked column is
             ' required.
             If g_colnumber(g_currentpage)= 1 Then
                ReDim gs_pvardata(0)
                'UPGRADE_WARNING: オブジェクト gs_pvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvarnumber = 1
                'UPGRADE_WARNING: オブジェクト gpvardata() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvardata(0) = 1
            Else
                'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                If gs_pvarnumber < 1 Then
                    'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                    g_message = "変数を選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If
            dataform = 3
        ElseIf optData3.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数は２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 10
        End If

        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim ret As Integer
		Dim fbegin, ffin As Double
        Dim i, j As Integer

		' stat_makedata fills the gs_* globals that every later step reads; a return of 1 means it
		' failed.
		ret = stat_makedata(dataform)
		If ret = 1 Then
			GoTo ErrorHandler
		End If
        Dim datarec As Integer
		datarec = 0
        Dim fdatatitle As String
        ' Matches the combo text against entries built the same way as in cmdRead_Click: the
        ' column number padded to three digits, a hyphen, then the variable name. With optData1
        ' the number is always gs_vardata(0). Example: number 2 and name A give "002-A". The "すべて"
        ' entry sets −1 while the loop keeps running, and text matching nothing leaves index 0.
        ' Option Compare Text makes these string comparisons case-insensitive.
        For i = 0 To gs_varnumber - 1
            If optData1.Checked Then
                If cmbVar.Text = VB.Format(gs_vardata(0), "000") & "-" & gs_varname(i) Then
                    datarec = i
                    Exit For
                ElseIf cmbVar.Text = "すべて" Then
                    datarec = -1
                End If
            Else
                If cmbVar.Text = VB.Format(gs_vardata(i), "000") & "-" & gs_varname(i) Then
                    datarec = i
                    Exit For
                ElseIf cmbVar.Text = "すべて" Then
                    datarec = -1
                End If
            End If
        Next

        ' set_freq reads the same text boxes and option buttons as this handler and returns 1 on
        ' failure.
        ret = set_freq(datarec)
        If ret = 1 Then
            GoTo ErrorHandler
        End If
        Dim tmp As String
        tmp = ""
        ' All-variables table: one row per class up to s_maxdiv, column 0 for class labels and one
        ' column of counts per variable, with the variable names in row 0.
        If datarec = -1 Then
            g_resgridcaption = "度数分布表"
            g_resgridrow = s_maxdiv
            g_resgridcol = gs_varnumber
            ' The bounds are inclusive upper indexes, so row 0 and column 0 are header cells in
            ' addition to the counts.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 1 To g_resgridrow
                ' ffin is the lower and fbegin the upper edge of class i − 1. Example: with start
                ' 0 and width 10, row 1 is labelled "0<=x<10" in left-closed mode and "0<x<=10"
                ' otherwise.
                ffin = s_finit + s_fdx * (i - 1)
                fbegin = s_finit + s_fdx * i
                If optEq1.Checked Then
                    g_resgriddata(i, 0) = VB.Format(ffin) & "<=x<" & VB.Format(fbegin)
                Else
                    g_resgriddata(i, 0) = VB.Format(ffin) & "<x<=" & VB.Format(fbegin)
                End If
            Next
            For j = 0 To gs_varnumber - 1
                g_resgriddata(0, j + 1) = gs_varname(j)
                For i = 1 To g_resgridrow
                    g_resgriddata(i, j + 1) = VB.Format(s_fdata(j, i - 1, 0))
                Next
            Next
        Else
            ' The caption names the grouping column by its header in row 0 of g_grid, or by "var"
            ' and its column number when that header is empty, followed by the chosen variable
            ' name.
            If optData1.Checked Then
                If g_grid(g_currentpage, 0, gs_pvardata(0)) = "" Then
                    tmp = "var" & VB.Format(gs_pvardata(0)) & ":" & gs_varname(datarec)
                Else
                    tmp = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(datarec)
                End If
            ElseIf optData2.Checked Then
                tmp = gs_varname(datarec)
            ElseIf optData3.Checked Then
                ' Paired data always uses the first variable name, whichever entry was chosen.
                tmp = gs_varname(0)
            End If
            g_resgridcaption = "度数分布表　" & tmp
            ' Only this column's own class count is shown, with four result columns: count,
            ' relative percent, cumulative count and cumulative percent.
            g_resgridrow = s_fdiv(datarec)
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "度数"
            g_resgriddata(0, 2) = "相対度数(%)"
            g_resgriddata(0, 3) = "累積度数"
            g_resgriddata(0, 4) = "累積相対度数(%)"
            For i = 1 To g_resgridrow
                ffin = s_finit + s_fdx * (i - 1)
                fbegin = s_finit + s_fdx * i
                If optEq1.Checked Then
                    g_resgriddata(i, 0) = VB.Format(ffin) & "<=x<" & VB.Format(fbegin)
                Else
                    g_resgriddata(i, 0) = VB.Format(ffin) & "<x<=" & VB.Format(fbegin)
                End If
                g_resgriddata(i, 1) = s_fdata(datarec, i - 1, 0)
                g_resgriddata(i, 2) = s_fdata(datarec, i - 1, 1)
                g_resgriddata(i, 3) = s_fdata(datarec, i - 1, 2)
                g_resgriddata(i, 4) = s_fdata(datarec, i - 1, 3)
            Next
        End If
		' The previous result grid is disposed and a new one is built once g_resgriddata is
		' complete. For one variable, the two set_format calls pass rows 1 to g_resgridrow,
		' columns 2 and 4 (the percentage columns) and the format "0.00".
		If Not (IsNothing(g_frmResultGrid)) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
		If datarec <> -1 Then
            g_frmResultGrid.set_format(1, 2, g_resgridrow, 2, "0.00")
            g_frmResultGrid.set_format(1, 4, g_resgridrow, 4, "0.00")
        End If
        Exit Sub

' Validation failures and runtime errors end here, showing whichever message was set last.
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

	'************************************************************************************************
	' ヒストグラム
	'
	' Sub名　　  cmdHist_Click
	'
	' 機能説明　 なし
	'
	' 返り値　　 なし
	'
	' 変数説明　なし
	'
	' 機能 　　　関数(Function),サブルーチン(Sub)
	'　stat_makedata,gs_finit,gd_fdx,gs_finit_ok,gd_fdx_ok
	'　,set_freq
	'
	' Update     2004/09/09(金)　2004/08/27(金)
	'************************************************************************************************
	
    Private Sub cmdHist_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHist.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Draws a histogram with the same validation, loading and combo matching as cmdFreq_Click.
        ' It then turns the class tables into graph buffers and, for a single chosen column, also
        ' stores its mean and sample variance in gs_mean and gs_var.
        g_message = "処理できません。"

        'UPGRADE_WARNING: オブジェクト dataform の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim dataform As Integer
        If optData1.Checked Then
            'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            If gs_pvarnumber <> 2 Then
                'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                g_message = "変数を2つ選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 0
        ElseIf optData2.Checked Then
            If g_colnumber(g_currentpage) = 1 Then
                ReDim gs_pvardata(0)
                'UPGRADE_WARNING: オブジェクト gs_pvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvarnumber = 1
                'UPGRADE_WARNING: オブジェクト gpvardata() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvardata(0) = 1
            Else
                'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                If gs_pvarnumber < 1 Then
                    'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                    g_message = "変数を選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If
            dataform = 3
        ElseIf optData3.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数は２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 10
        End If

        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim ret As Integer
        Dim fbegin, ffin As Double
        Dim i, j As Integer

        ret = stat_makedata(dataform)
        If ret = 1 Then
            GoTo ErrorHandler
        End If
        Dim datarec As Integer
        datarec = 0
        For i = 0 To gs_varnumber - 1
            If optData1.Checked Then
                If cmbVar.Text = VB.Format(gs_vardata(0), "000") & "-" & gs_varname(i) Then
                    datarec = i
                    Exit For
                ElseIf cmbVar.Text = "すべて" Then
                    datarec = -1
                End If
            Else
                If cmbVar.Text = VB.Format(gs_vardata(i), "000") & "-" & gs_varname(i) Then
                    datarec = i
                    Exit For
                ElseIf cmbVar.Text = "すべて" Then
                    datarec = -1
                End If
            End If
        Next

        ret = set_freq(datarec)
        If ret = 1 Then
            GoTo ErrorHandler
        End If

        ' ReDim without Preserve clears the one-element arrays, and in all-variables mode they are
        ' left cleared. deviation accumulates the plain sum and prangebase the sum of squares.
        ReDim gs_mean(0)
        ReDim gs_var(0)
        ReDim gs_no(0)
        If datarec >= 0 Then
            gs_no(0) = gs_recnumber(datarec)
            Dim deviation As Double
            Dim prangebase As Double
            deviation = 0
            prangebase = 0
            For j = 0 To gs_no(0) - 1
                deviation = deviation + gs_data(j, datarec)
                prangebase = prangebase + gs_data(j, datarec) ^ 2
            Next
            ' Sample variance (Σx² − n·mean²) / (n − 1). Example: 2, 4, 6 give mean 4 and 56/2 −
            ' 16·3/2 = 4.
            gs_mean(0) = deviation / gs_no(0)
            gs_var(0) = prangebase / (gs_no(0) - 1) - gs_mean(0) ^ 2 * gs_no(0) / (gs_no(0) - 1)
        End If
        Dim tmp As String
        tmp = ""
        If datarec = -1 Then
            ' In "すべて" mode the caption uses the header of the second picked column, or of the
            ' only one when just one is picked.
            tmp = g_grid(g_currentpage, 0, gs_pvardata(Math.Min(1, UBound(gs_pvardata))))
        Else
            If optData1.Checked Then
                If g_grid(g_currentpage, 0, gs_pvardata(0)) = "" Then
					tmp = "var" & VB.Format(gs_pvardata(0)) & ":" & gs_varname(datarec)
                Else
                    tmp = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(datarec)
                End If
            ElseIf optData2.Checked Then
                tmp = gs_varname(datarec)
            ElseIf optData3.Checked Then
                tmp = gs_varname(0)
            End If
        End If
		' The caption text comes from tmp built above, and the graph type code is stored alongside
		' it.
		g_resgraphcaption = "ヒストグラム " & tmp
        g_graphtype = 4
        ' One row more than the class count: rows 1 to count hold the classes and the extra last
        ' row closes the range.
        If datarec = -1 Then
            g_resgraphrow = s_maxdiv + 1
            g_resgraphcol = gs_varnumber
        Else
            g_resgraphrow = s_fdiv(datarec) + 1
            g_resgraphcol = 1
        End If
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        ' Row 0 holds series names: every variable in all-variables mode, otherwise only the
        ' chosen one.
        If datarec = -1 Then
            For j = 1 To g_resgraphcol
                g_resgraphdata(0, j) = gs_varname(j - 1)
            Next
        Else
            g_resgraphdata(0, 1) = gs_varname(datarec)
        End If

        ' Chooses a number format by the size of the edge s_finit + s_fdx * g_resgraphrow: above
        ' 100 gives "0", above 10 "0.0", above 1 "0.00", otherwise "0.000". For example, an edge
        ' of 45 gives "0.0".
        ffin = s_finit + s_fdx * g_resgraphrow
        If ffin > 100 Then
            tmp = "0"
        ElseIf ffin > 10 Then
            tmp = "0.0"
        ElseIf ffin > 1 Then
            tmp = "0.00"
        Else
            tmp = "0.000"
        End If
        ' Row i holds the lower edge of class i − 1 in column 0 and that class's counts in the
        ' series columns. Example: with start 0 and width 5, row 3 holds edge 10 and the count of
        ' [10, 15) or (10, 15].
        For i = 1 To g_resgraphrow - 1
            fbegin = s_finit + s_fdx * (i - 1)
            ffin = s_finit + s_fdx * i
            g_resgraphdata(i, 0) = fbegin
            If datarec = -1 Then
                For j = 0 To gs_varnumber - 1
                    g_resgraphdata(i, j + 1) = s_fdata(j, i - 1, 0)
                Next
            Else
                g_resgraphdata(i, 1) = s_fdata(datarec, i - 1, 0)
            End If
        Next
        ' Last row: the edge s_finit + s_fdx * (rows − 1), which is the upper edge of the last
        ' class, with all counts set to 0.
        fbegin = s_finit + s_fdx * (g_resgraphrow - 1)
        g_resgraphdata(g_resgraphrow, 0) = fbegin
        For j = 0 To g_resgraphcol - 1
            g_resgraphdata(g_resgraphrow, j + 1) = 0
        Next
        ' The new graph form receives its display settings after construction, and the explicit
        ' Refresh repaints pctGraph with them; ChkStack maps to hist_stack 1 or 0.
        If Not (IsNothing(g_frmResultGraph)) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
		g_frmResultGraph.graph_seldist = 1
        g_frmResultGraph.graph_dist = 0
        If ChkStack.Checked Then
            g_frmResultGraph.hist_stack = 1
        Else
            g_frmResultGraph.hist_stack = 0
        End If
        g_frmResultGraph.pctGraph.Refresh()
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub


	'********************************************************************************************
	' 基本統計量 (簡易)
	'
	' Sub名　　  cmdMean_Click
	'
	' 機能説明　 なし
	'
	' 返り値　　 なし
	'
	' 変数説明　なし
	'
	' 機能 　　　関数(Function),サブルーチン(Sub)
	'　stat_makedata,stat_primary,stat_dispprim
	'
	' Update     2004/09/09(金)
	'********************************************************************************************
    Private Sub cmdMean_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMean.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Quick summary statistics: loads the data for the checked layout, runs stat_primary, then
        ' calls stat_dispprim with a display mode; each step runs only when the previous one did
        ' not return 1.
        g_message = "処理できません。"

        ' 簡易問題では、群別データで二値を選択出来るので、それ用
        'UPGRADE_WARNING: オブジェクト dataform の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim dataform As Integer
        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim ret As Integer

		' No column count is checked in this handler. optData1 uses display mode 9 when chkSide is
		' checked and 7 otherwise, while the other two layouts both use mode 8. With no option
		' checked nothing is computed.
		If (optData1.Checked = True) Then
			' 先頭列で群分け
			dataform = 0
			ret = stat_makedata(dataform)
			If (ret = 1) Then GoTo ErrorHandler
			ret = stat_primary
			If (ret = 1) Then GoTo ErrorHandler
            If chkSide.Checked = True Then
                '横に並べる
                ret = stat_dispprim(9)
                If (ret = 1) Then GoTo ErrorHandler
            Else
                ret = stat_dispprim(7)
                If (ret = 1) Then GoTo ErrorHandler
            End If
		ElseIf (optData2.Checked = True) Then
			' 群別データから
			dataform = 3
			ret = stat_makedata(dataform)
			If (ret = 1) Then GoTo ErrorHandler
            ret = stat_primary
            If (ret = 1) Then GoTo ErrorHandler
            ret = stat_dispprim(8)
			If (ret = 1) Then GoTo ErrorHandler
		ElseIf (optData3.Checked = True) Then
			' 対応のあるデータ
			dataform = 10
			ret = stat_makedata(dataform)
			If (ret = 1) Then GoTo ErrorHandler
            ret = stat_primary
            If (ret = 1) Then GoTo ErrorHandler
            ret = stat_dispprim(8)
			If (ret = 1) Then GoTo ErrorHandler
		End If
		Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub


    Private Sub cmdNormDist_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNormDist.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Normal probability plot of one chosen column: its sorted values are paired with the
        ' normal values expected at the same ranks, built from the column's mean and sample
        ' standard deviation.
        g_message = "処理できません。"

        'UPGRADE_WARNING: オブジェクト dataform の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim dataform As Integer
        If optData1.Checked Then
            'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            If gs_pvarnumber <> 2 Then
                'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                g_message = "変数を2つ選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 0
        ElseIf optData2.Checked Then
            If g_colnumber(g_currentpage)= 1 Then
                ReDim gs_pvardata(0)
                'UPGRADE_WARNING: オブジェクト gs_pvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvarnumber = 1
                'UPGRADE_WARNING: オブジェクト gpvardata() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvardata(0) = 1
            Else
                'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                If gs_pvarnumber < 1 Then
                    'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                    g_message = "変数を選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If
            dataform = 3
        ElseIf optData3.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数は２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 10
        End If
        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim ret As Integer
        ret = stat_makedata(dataform)
        If ret = 1 Then
            GoTo ErrorHandler
        End If

		' Same combo matching as cmdFreq_Click. The "すべて" entry would leave −1 here, so the array
		' access below raises an error that On Error routes to the handler;
		' cmbVar_SelectedIndexChanged disables this button for that entry.
		Dim datarec As Integer
		datarec = 0
		'UPGRADE_WARNING: オブジェクト gs_vardata() の既定プロパティを解決できません。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        For i As Integer = 0 To gs_varnumber - 1
            If optData1.Checked Then
				If cmbVar.Text = VB.Format(gs_vardata(0), "000") & "-" & gs_varname(i) Then
					datarec = i
					Exit For
				ElseIf cmbVar.Text = "すべて" Then 
                    datarec = -1
                End If
            Else
                If cmbVar.Text = VB.Format(gs_vardata(i), "000") & "-" & gs_varname(i) Then
                    datarec = i
                    Exit For
                ElseIf cmbVar.Text = "すべて" Then
                    datarec = -1
                End If
            End If
        Next
        ' fdev receives a copy of the raw values (not deviations) and is sorted in place later;
        ' indata and fsquarerange collect the sum and the sum of squares.
        Dim fdev() As Double
        Dim indata As Double
		Dim fsquarerange As Double
		Dim fmean As Double
		Dim fstd As Double
        Dim nodata As Integer
        ReDim fdev(gs_recnumber(datarec) - 1)
        indata = 0
        fsquarerange = 0
        nodata = gs_recnumber(datarec)
        For i As Integer = 0 To nodata - 1
            fdev(i) = gs_data(i, datarec)
            indata = indata + fdev(i)
            fsquarerange = fsquarerange + fdev(i) ^ 2
        Next
        fmean = 0
        fstd = 0
        ' With one record the deviation stays 0, so the theoretical column is flat at the mean.
        If nodata > 0 Then
            fmean = indata / nodata
        End If
        ' Sample standard deviation √((Σx² − n·mean²)/(n − 1)), which needs at least two records;
        ' for 2, 4, 6 it is √4 = 2.
        If nodata > 1 Then
            fstd = (fsquarerange / (nodata - 1) - fmean ^ 2 * nodata / (nodata - 1)) ^ 0.5
		End If

        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        ret = quick_sort(0, nodata - 1, fdev)
        ' quick_sort orders fdev over indexes 0 to nodata − 1 and reports failure with 1.
        If ret = 1 Then
            GoTo ErrorHandler
        End If

        Dim fdatatitle As String
        fdatatitle = ""
        ' Title rules match cmdFreq_Click: the grouping column header (or "var" plus its number)
        ' for optData1, the chosen name for optData2 and the first name for paired data.
        If optData1.Checked Then
            'UPGRADE_WARNING: オブジェクト gpvardata() の既定プロパティを解決できません。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            If g_grid(g_currentpage, 0, gs_pvardata(0)) = "" Then
                fdatatitle = "var" & VB.Format(gs_pvardata(0)) & ":" & gs_varname(datarec)
            Else
                fdatatitle = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(datarec)
            End If
        ElseIf optData2.Checked Then
            fdatatitle = gs_varname(datarec)
        ElseIf optData3.Checked Then
            fdatatitle = gs_varname(0)
        End If
        g_resgraphcaption = "正規確率紙（理論／実測）　" & fdatatitle
        g_graphtype = 1
		' One row per record: column 1 holds the sorted observed value and column 2 the
		' theoretical one, while row 0 and column 0 stay unset.
		g_resgraphrow = nodata
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		' The theoretical value uses the rank position i / (n + 1), passed to vnorm_dist as 1 −
		' position, then scaled by fstd and shifted by fmean. Example with n = 4: positions 0.2,
		' 0.4, 0.6, 0.8 give arguments 0.8, 0.6, 0.4, 0.2.
		For i As Integer = 1 To g_resgraphrow
			g_resgraphdata(i, 1) = fdev(i - 1)
			g_resgraphdata(i, 2) = vnorm_dist(1 - i / (g_resgraphrow + 1)) * fstd + fmean
		Next
        If Not (IsNothing(g_frmResultGraph)) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

	'********************************************************************************************
	' 基本統計量 比較
	'
	' Sub名　　  cmdPrimary_Click
	'
	' 機能説明　 なし
	'
	' 返り値　　 なし
	'
	' 変数説明　なし
	'
	' 機能 　　　関数(Function),サブルーチン(Sub)
	'　stat_makedata,stat_primary,stat_dispprim
	'
	' Update     2004/09/09(金)
	'********************************************************************************************
	Public Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Summary statistics for comparison: validates the pick, loads the data, runs stat_primary
        ' and passes a display mode to stat_dispprim.
        g_message = "処理できません。"

        'UPGRADE_WARNING: オブジェクト dataform の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim dataform As Integer
		' Here optData1 accepts two or more picked columns, not exactly two.
		If optData1.Checked Then
            'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            If gs_pvarnumber < 2 Then
                'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 0
        ElseIf optData2.Checked Then
            If g_colnumber(g_currentpage) = 1 Then
                ReDim gs_pvardata(0)
                'UPGRADE_WARNING: オブジェクト gs_pvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvarnumber = 1
                'UPGRADE_WARNING: オブジェクト gpvardata() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvardata(0) = 1
            Else
                'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                If gs_pvarnumber < 1 Then
                    'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                    g_message = "変数を選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If
            dataform = 3
        ElseIf optData3.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数は２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 10
        End If
        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim ret As Integer

        ret = stat_makedata(dataform)
		If (ret = 1) Then
			GoTo ErrorHandler
		End If

        ret = stat_primary
        If (ret = 1) Then
            GoTo ErrorHandler
        End If

        ' chkVarOrder only matters for optData1, where it turns display mode 0 into 1. optData2
        ' and optData3 pass their dataform, 3 or 10, straight through as the display mode.
        If chkVarOrder.Checked And dataform = 0 Then
            dataform = 1
        End If
        ret = stat_dispprim(dataform)
		If (ret = 1) Then
			GoTo ErrorHandler
		End If
		Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

	'************************************************************************************************
	' 読み込み
	'
	' Sub名　　  cmdRead_Click
	'
	' 機能説明　 なし
	'
	' 返り値　　 なし
	'
	' 変数説明　なし
	'
	' 機能 　　　関数(Function),サブルーチン(Sub)
	'　stat_makedata
	'
	' Update     2004/09/09(金)
	'************************************************************************************************
	
    Private Sub cmdRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRead.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Loads the picked columns for the checked layout and fills cmbVar with one entry per
        ' variable plus "すべて". The other handlers rebuild the same entry text to find the chosen
        ' column, so after a change of pick or layout the entries describe the old load until this
        ' runs again.
        g_message = "処理できません。"

        'UPGRADE_WARNING: オブジェクト dataform の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim dataform As Integer
		If optData1.Checked Then
            'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            If gs_pvarnumber <> 2 Then
                'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                g_message = "変数を2つ選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 0
        ElseIf optData2.Checked Then
            If g_colnumber(g_currentpage) = 1 Then
                ReDim gs_pvardata(0)
                'UPGRADE_WARNING: オブジェクト gs_pvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvarnumber = 1
                'UPGRADE_WARNING: オブジェクト gpvardata() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvardata(0) = 1
            Else
                'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                If gs_pvarnumber < 1 Then
                    'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                    g_message = "変数を選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If
            dataform = 3
        ElseIf optData3.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数は２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 10
        End If
        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim ret As Integer

        ret = stat_makedata(dataform)
        If ret = 1 Then
            GoTo ErrorHandler
        End If

        'UPGRADE_WARNING: オブジェクト gs_varnumber の既定プロパティを解決できません。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim i As Integer
		Dim fdatatitle As String
        ' Entry text is the three-digit column number, a hyphen and the variable name. With
        ' optData1 every entry carries gs_vardata(0), so only the names tell the entries apart.
        ' "すべて" is added last.
        cmbVar.Items.Clear()
		For i = 0 To gs_varnumber - 1
			If optData1.Checked Then
                fdatatitle = VB.Format(gs_vardata(0), "000") & "-" & gs_varname(i)
                cmbVar.Items.Add(fdatatitle)
			Else
                fdatatitle = VB.Format(gs_vardata(i), "000") & "-" & gs_varname(i)
                cmbVar.Items.Add(fdatatitle)
			End If
		Next
        cmbVar.Items.Add("すべて")
		'UPGRADE_WARNING: オブジェクト gs_vardata() の既定プロパティを解決できません。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
		If optData1.Checked Then
			'UPGRADE_WARNING: オブジェクト fdatatitle の既定プロパティを解決できません。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            fdatatitle = VB.Format(gs_vardata(0), "000") & "-" & gs_varname(0)
			' Both branches preselect the first variable, built from gs_vardata(0) and
			' gs_varname(0).
			cmbVar.Text = fdatatitle
		Else
            fdatatitle = VB.Format(gs_vardata(0), "000") & "-" & gs_varname(0)
            cmbVar.Text = fdatatitle
        End If
		Exit Sub


ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub


    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        ' Each click constructs a new frmSt_Set and stores it in g_frmSt_Set, replacing the
        ' previous reference.
        g_frmSt_Set = New frmSt_Set
    End Sub


	'****************************************************************************************
	' K-S 検定
	'
	' Sub名　　  cmdKS_Click
	'
	' 機能説明　 なし
	'
	' 返り値　　 なし
	'
	' 変数説明　なし
	'
	' 機能 　　　関数(Function),サブルーチン(Sub)
	'　stat_makedata,gs_sig,gs_varnumber
	'　,gs_recnumber,gs_data,gs_varname,gs_selected
	'　,g_roundCode,Err_display
    '
    ' Update     2022/09/11(日)
	'****************************************************************************************
    Private Sub cmdKS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKS.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Kolmogorov-Smirnov normality check for every loaded variable. Each column is
        ' standardised and sorted, and its plotting positions are compared with normal
        ' probabilities. K and its probability are printed through resprint before a new text
        ' result window opens.
        g_message = "処理できません。"
		' With no picked columns, gs_vardata and gs_varnumber are reset to a single entry for
		' column 1 before validation and loading.
		If gs_pvarnumber = 0 Then
            ReDim gs_vardata(0)
            gs_varnumber = 1
            gs_vardata(0) = 1
        End If
        ' 簡易問題では、群別データで二値を選択出来るので、それ用
        'UPGRADE_WARNING: オブジェクト dataform の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim dataform As Integer

		If (optData1.Checked = True) Then
			' 先頭列で群分け
            'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            If (gs_pvarnumber < 2) Then
                'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 0
        ElseIf optData2.Checked Then
            If g_colnumber(g_currentpage)= 1 Then
                ReDim gs_pvardata(0)
                'UPGRADE_WARNING: オブジェクト gs_pvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvarnumber = 1
                'UPGRADE_WARNING: オブジェクト gpvardata() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvardata(0) = 1
            Else
                'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                If gs_pvarnumber < 1 Then
                    'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                    g_message = "変数を選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If
            dataform = 3
        ElseIf optData3.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数は２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 10
        End If
        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim ret As Integer
        Dim pksvalbase, pksdiff, pksupper, pkslower, pksvar As Double
        Dim maxobs As Integer
        Dim indivi, indivj, indivk As Integer

        ret = stat_makedata(dataform)
        If (ret = 1) Then
            GoTo ErrorHandler
        End If
		' maxobs, the largest record count, sizes the scratch arrays so they can be reused for
		' every variable.
		maxobs = gs_recnumber(0)
        For i As Integer = 1 To gs_varnumber - 1
            If (maxobs < gs_recnumber(i)) Then
                maxobs = gs_recnumber(i)
            End If
        Next
        Dim fdevb() As Double
        Dim indivS() As Double
        Dim indivU() As Double
        Dim indivPZ() As Double
        Dim KS() As Double
        Dim KSp() As Double
        ReDim fdevb(maxobs - 1)
        ReDim indivS(maxobs - 1)
        ReDim indivU(maxobs - 1)
        ReDim indivPZ(maxobs - 1)
		ReDim KS(gs_varnumber - 1)
		ReDim KSp(gs_varnumber - 1)
		For indivi = 0 To gs_varnumber - 1
            indivj = gs_recnumber(indivi)
            ' At least two records are needed because the standard deviation divides by n − 1.
            If indivj <= 1 Then
                g_message = "サンプル数が不足しています。(2つ以上が必要)"
                GoTo ErrorHandler
            End If
            pksvalbase = 0
            pksdiff = 0
            For indivk = 0 To indivj - 1
                pksvalbase = pksvalbase + gs_data(indivk, indivi)
                pksdiff = pksdiff + gs_data(indivk, indivi) ^ 2
            Next
            ' Mean, then the sample standard deviation √((Σx²/n − mean²)·n/(n − 1)), equal to the
            ' (n − 1) form; each value becomes a z-score before sorting.
            pksupper = pksvalbase / indivj
            pkslower = ((pksdiff / indivj - pksupper ^ 2) * indivj / (indivj - 1)) ^ 0.5
            For indivk = 0 To indivj - 1
                fdevb(indivk) = (gs_data(indivk, indivi) - pksupper) / pkslower
            Next
            ' Any non-zero return from quick_sort is treated as failure here.
            ret = quick_sort(0, indivj - 1, fdevb)
            If (ret <> 0) Then
                GoTo ErrorHandler
            End If
            For indivk = 0 To indivj - 1
                indivS(indivk) = fdevb(indivk)
            Next
            ' indivU is the plotting position (k + 1)/(n + 1) and indivPZ is 1 − pnorm_dist of the
            ' k-th sorted z-score. Example with n = 4: positions 0.2, 0.4, 0.6, 0.8.
            For indivk = 0 To indivj - 1
                indivU(indivk) = (indivk + 1) / (indivj + 1)
                indivPZ(indivk) = 1 - pnorm_dist(indivS(indivk))
            Next
            ' D is the largest absolute gap between the two sequences and K = √n · D; for example,
            ' n = 16 and D = 0.1 give K = 0.4. pks_dist(n, K) supplies the probability.
            pksvar = Math.Abs(indivU(0) - indivPZ(0))
            For indivk = 1 To indivj - 1
                pksdiff = Math.Abs(indivU(indivk) - indivPZ(indivk))
                If (pksdiff > pksvar) Then
                    pksvar = pksdiff
                End If
            Next
            KS(indivi) = indivj ^ 0.5 * pksvar
            KSp(indivi) = pks_dist(indivj, KS(indivi))
		Next
        ' For optData1 the picked columns are the grouping column plus value columns, so maxcol =
        ' gs_pvarnumber − 1 and maxelem = gs_varnumber / maxcol converted to Integer. Other
        ' layouts print each variable once. Printing walks indivk = maxcol * group + column, so
        ' with 2 value columns and 6 variables the order is 0, 2, 4, then 1, 3, 5.
        Dim maxelem As Integer
		Dim maxcol As Integer
		If dataform = 0 Then
			maxelem = gs_varnumber / (gs_pvarnumber - 1)
			maxcol = gs_pvarnumber - 1
		Else
			maxelem = 1
			maxcol = gs_varnumber
		End If
        Dim fdatatitle As String
		resprint("Kolmogorov-Smirnov 検定結果")
		resprint("")
		For indivj = 0 To maxcol - 1
            For indivi = 0 To maxelem - 1
                indivk = maxcol * indivi + indivj
                ' For dataform 0 the title puts the grouping column header (or "var" and its
                ' number) before the variable name; the other layouts print the variable name
                ' alone.
                If dataform = 0 Then
                    If g_grid(g_currentpage, 0, gs_pvardata(0)) = "" Then
                        fdatatitle = "var" & VB.Format(gs_pvardata(0)) & ":" & gs_varname(indivk)
                    Else
                        fdatatitle = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(indivk)
                    End If
                    resprint("変数名　" & fdatatitle)
                ElseIf dataform = 2 Or dataform = 3 Or dataform = 10 Then
                    resprint("変数名　" & gs_varname(indivk))
                End If
                resprint("K 統計値　　　　" & VB.Format(KS(indivk), "0.000"))
                ' gs_signif = 2 selects a two-sided probability: the one-sided value is doubled
                ' and capped at 1, so 0.03 becomes 0.06 and 0.7 becomes 1.
                If gs_signif = 2 Then
                    KSp(indivk) = 2 * KSp(indivk)
                    If KSp(indivk) > 1 Then
                        KSp(indivk) = 1
                    End If
                    ' For 30 records or fewer the probability is printed as a bound ("P<"); above
                    ' 30 it is printed as an equality ("P=").
                    If gs_recnumber(indivk) <= 30 Then
                        resprint("両側確率Ｐ＜　　" & VB.Format(KSp(indivk), "0.0000"))
                    Else
                        resprint("両側確率Ｐ＝　　" & VB.Format(KSp(indivk), "0.0000"))
                    End If
                Else
                    If gs_recnumber(indivk) <= 30 Then
                        resprint("片側確率Ｐ＜　　" & VB.Format(KSp(indivk), "0.0000"))
                    Else
                        resprint("片側確率Ｐ＝　　" & VB.Format(KSp(indivk), "0.0000"))
                    End If
                End If
                resprint("有意水準α＝　　" & VB.Format(gs_sigvalue, ""))
                ' P below gs_sigvalue rejects normality. For 30 records or fewer, a P up to g_err0
                ' above the level is also reported as rejecting.
                If KSp(indivk) < gs_sigvalue Then
                    resprint("Ｐ＜αより、分布は正規分布と異なるといえる。（正規性なし）")
                ElseIf KSp(indivk) <= gs_sigvalue + g_err0 And gs_recnumber(indivk) <= 30 Then
                    resprint("Ｐ＜αより、分布は正規分布と異なるといえる。（正規性なし）")
                Else
                    resprint("Ｐ≧αより、分布は正規分布と異なるといえない。（正規性ありとみなす）")
                End If
                resprint("")
            Next
        Next
        ' The text lines are already queued through resprint; the caption is set and the text
        ' window recreated afterwards.
        g_restextcaption = "K-S 検定"
        If (Not IsNothing(g_frmResultText)) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

	Private Sub frmSt_QBase_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'UPGRADE_WARNING: Form の既定のインスタンスへのアクセスは、Visual Basic 内の Form オブジェクトへの不適切な参照を引き起こすことがあります。
		Me.Top = 25
		' Places the form 25 units from the top and 25 units from the right edge of the MDI
		' parent; with a parent 1000 wide and a form 300 wide, Left is 675.
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
	End Sub
	
    Private Sub frmSt_QBase_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the global reference so g_frmSt_QBase no longer points at the closed form.
        g_frmSt_QBase = Nothing
    End Sub

	'********************************************************************************
	' frmSt_QBase Click
	'
	' Sub名　　  frmSt_QBase_Click
	'
	' 機能説明　 なし
	'
	' 返り値　　 なし
	'
	' 変数説明　なし
	'
	' 機能 　　　関数(Function),サブルーチン(Sub)
	'　なし
	'
	' Update     2004/08/26(木)
	'********************************************************************************
    Private Sub frmSt_QBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
		'UPGRADE_WARNING: Form の既定のインスタンスへのアクセスは、Visual Basic 内の Form オブジェクトへの不適切な参照を引き起こすことがあります。
		Me.Focus()
	End Sub

	'********************************************************************************
	' Frame1 Click
	'
	' Sub名　　  Frame1_Click
	'
	' 機能説明　 なし
	'
	' 返り値　　 なし
	'
	' 変数説明　なし
	'
	' 機能 　　　関数(Function),サブルーチン(Sub)
	'　なし
	'
	' Update     2004/08/26(木)
	'********************************************************************************
    Private Sub Frame1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Frame1.Click
        'UPGRADE_WARNING: Form の既定のインスタンスへのアクセスは、Visual Basic 内の Form オブジェクトへの不適切な参照を引き起こすことがあります。
        Me.Focus()
    End Sub
	
    Private Sub cmdSW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSW.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Approximate Shapiro-Wilk check for every loaded variable. Standardised, sorted values
        ' are weighted by normalised normal scores to give W. W is transformed by a log formula
        ' whose location and scale depend on n, and the result is turned into a normal probability
        ' and printed.
        g_message = "処理できません。"
        ' Same reset as in cmdKS_Click when nothing is picked.
        If gs_pvarnumber = 0 Then
            ReDim gs_vardata(0)
            gs_varnumber = 1
            gs_vardata(0) = 1
        End If
        ' 簡易問題では、群別データで二値を選択出来るので、それ用
        'UPGRADE_WARNING: オブジェクト dataform の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim dataform As Integer

        If (optData1.Checked = True) Then
            ' 先頭列で群分け
            'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            If (gs_pvarnumber < 2) Then
                'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 0
        ElseIf optData2.Checked Then
            If g_colnumber(g_currentpage)= 1 Then
                ReDim gs_pvardata(0)
                'UPGRADE_WARNING: オブジェクト gs_pvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvarnumber = 1
                'UPGRADE_WARNING: オブジェクト gpvardata() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvardata(0) = 1
            Else
                'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                If gs_pvarnumber < 1 Then
                    'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                    g_message = "変数を選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If
            dataform = 3
        ElseIf optData3.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数は２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 10
        End If
        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim ret As Integer
        Dim x_mean, y_sd, pksdiff, pksprime As Double
        Dim xx() As Double
        Dim indivmean() As Double
        Dim indivsd() As Double
        Dim indivm() As Double
        Dim indivUS() As Double
        Dim indivPUS(,) As Double
        Dim indivPrime(,) As Double
        Dim indivW() As Double
        Dim indivPW() As Double
        Dim maxobs As Integer
        Dim indivi, indivj, indivk As Integer

        ret = stat_makedata(dataform)
        If (ret = 1) Then
            GoTo ErrorHandler
        End If
        ' maxobs sizes the per-record scratch arrays, which are reused for every variable; W and
        ' its probability are kept per variable.
        maxobs = gs_recnumber(0)
        For indivi = 1 To gs_varnumber - 1
            If (maxobs < gs_recnumber(indivi)) Then
                maxobs = gs_recnumber(indivi)
            End If
        Next
        ReDim xx(maxobs - 1)
        ReDim indivmean(maxobs - 1)
        ReDim indivsd(maxobs - 1)
        ReDim indivm(maxobs - 1)
        ReDim indivUS(gs_varnumber - 1)
        ReDim indivPUS(maxobs - 1, maxobs - 1)
		
		ReDim indivPrime(maxobs - 1, maxobs - 1)
		ReDim indivW(gs_varnumber - 1)
		ReDim indivPW(gs_varnumber - 1)
		Dim indivmu As Double
		Dim indivsigma As Double
        For indivi = 0 To gs_varnumber - 1
            indivj = gs_recnumber(indivi)
            ' Two records are the minimum because the standard deviation divides by n − 1.
            If indivj <= 1 Then
                g_message = "サンプル数が不足しています。(2つ以上が必要)"
                GoTo ErrorHandler
            End If
            x_mean = 0
            y_sd = 0
            For indivk = 0 To indivj - 1
                x_mean = x_mean + gs_data(indivk, indivi)
                y_sd = y_sd + gs_data(indivk, indivi) ^ 2
            Next
            ' indivmu and indivsigma first hold the sample mean and standard deviation; xx
            ' receives the z-scores and is then sorted.
            indivmu = x_mean / indivj
            indivsigma = ((y_sd / indivj - indivmu ^ 2) * indivj / (indivj - 1)) ^ 0.5
            For indivk = 0 To indivj - 1
                xx(indivk) = (gs_data(indivk, indivi) - indivmu) / indivsigma
            Next
            ret = quick_sort(0, indivj - 1, xx)
            If (ret <> 0) Then
                GoTo ErrorHandler
            End If
            ' Scores m_k = vnorm_dist(1 − (k + 1)/(n + 1)); with n = 3 the arguments are 0.75, 0.5
            ' and 0.25. pksprime collects Σm², and dividing each m_k by its square root gives the
            ' unit-length weights a_k held in indivsd.
            For indivk = 0 To indivj - 1
                indivmean(indivk) = (indivk + 1) / (indivj + 1)
                indivm(indivk) = vnorm_dist(1 - indivmean(indivk))
            Next
            pksprime = 0
            For indivk = 0 To indivj - 1
                pksprime = pksprime + indivm(indivk) ^ 2
            Next
            For indivk = 0 To indivj - 1
                indivsd(indivk) = indivm(indivk) / pksprime ^ 0.5
            Next
            ' x_mean and y_sd are reused here: x_mean becomes Σ a_k·x_(k) and y_sd becomes Σ x_k².
            ' Because the x are z-scores, Σ x_k² equals n − 1, so W = (Σ a_k·x_(k))² / (n − 1).
            x_mean = 0
            y_sd = 0
            For indivk = 0 To indivj - 1
                x_mean = x_mean + indivsd(indivk) * xx(indivk)
                y_sd = y_sd + xx(indivk) ^ 2
            Next
            indivUS(indivi) = x_mean ^ 2 / y_sd
            Dim indivCm1 As Double
            Dim indivlnCm1 As Double
            ' With c = ln n and ln c, fixed coefficients give a location and a scale, which
            ' overwrite indivmu and indivsigma. The value z = (ln(1 − W) − location)/scale then
            ' goes to pnorm_dist. Example for n = 20: ln n ≈ 2.996 and ln ln n ≈ 1.097.
            indivCm1 = Math.Log(indivj)
            indivlnCm1 = Math.Log(indivCm1)
            indivmu = -1.2725 + 1.0521 * (indivlnCm1 - indivCm1)
            indivsigma = 1.0308 - 0.26758 * (Math.Log(indivCm1) + 2 / indivCm1)
            indivW(indivi) = (Math.Log(1 - indivUS(indivi)) - indivmu) / indivsigma
            indivPW(indivi) = pnorm_dist(indivW(indivi))
        Next
        ' Output layout and title rules are the same as in cmdKS_Click.
        Dim maxelem As Integer
        Dim maxcol As Integer
        If dataform = 0 Then
            maxelem = gs_varnumber / (gs_pvarnumber - 1)
            maxcol = gs_pvarnumber - 1
        Else
            maxelem = 1
            maxcol = gs_varnumber
        End If
        Dim fdatatitle As String
        resprint("Shapiro-Wilk 検定（近似）結果")
        resprint("")
        For indivj = 0 To maxcol - 1
            For indivi = 0 To maxelem - 1
                indivk = maxcol * indivi + indivj
                If dataform = 0 Then
                    If g_grid(g_currentpage, 0, gs_pvardata(0)) = "" Then
                        fdatatitle = "var" & VB.Format(gs_pvardata(0)) & ":" & gs_varname(indivk)
                    Else
                        fdatatitle = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(indivk)
                    End If
                    resprint("変数名　" & fdatatitle)
                ElseIf dataform = 2 Or dataform = 3 Or dataform = 10 Then
                    resprint("変数名　" & gs_varname(indivk))
                End If
                resprint("W 統計値　　　　" & VB.Format(indivUS(indivk), "0.000"))
                ' The two-sided probability is doubled and capped at 1; unlike the K-S output, P
                ' is printed with "=" for every record count.
                If gs_signif = 2 Then
                    indivPW(indivk) = 2 * indivPW(indivk)
                    If indivPW(indivk) > 1 Then
                        indivPW(indivk) = 1
                    End If
                    resprint("両側確率Ｐ＝　　" & VB.Format(indivPW(indivk), "0.0000"))
                Else
                    resprint("片側確率Ｐ＝　　" & VB.Format(indivPW(indivk), "0.0000"))
                End If
                resprint("有意水準α＝　　" & VB.Format(gs_sigvalue, ""))
                ' Normality is rejected only when P is strictly below the significance level.
                If indivPW(indivk) < gs_sigvalue Then
                    resprint("Ｐ＜αより、分布は正規分布と異なるといえる。（正規性なし）")
                Else
                    resprint("Ｐ≧αより、分布は正規分布と異なるといえない。（正規性ありとみなす）")
                End If
                resprint("")
            Next
        Next
        g_restextcaption = "S-W 検定"
        If (Not IsNothing(g_frmResultText)) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

    Private Sub cmdBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBox.Click
        Dim ret As Integer
        Dim dataform, indivi, indivj, i As Integer
        Dim nodata As Integer

        ' Box plot data: loads the picked columns and copies every value into the graph buffer
        ' column by column; no statistics are computed in this handler.
        g_message = "処理できません。"

        ' optData1 needs two or more picked columns; the other layouts follow the same checks as
        ' the other handlers.
        If optData1.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 0
        ElseIf optData2.Checked Then
            If g_colnumber(g_currentpage)= 1 Then

                ReDim gs_pvardata(0)
                gs_pvarnumber = 1
                gs_pvardata(0) = 1
            Else
                If gs_pvarnumber < 1 Then
                    g_message = "変数を選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If
            dataform = 3
        ElseIf optData3.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数は２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 10
        End If

        Dim datacom As Integer

        ret = stat_makedata(dataform)
        If ret = 1 Then
            GoTo ErrorHandler
        End If

        ' datacom is the largest record count and sizes the rows of the buffer.
        datacom = 0
        For j As Integer = 0 To gs_varnumber - 1
            If gs_recnumber(j) > datacom Then
                datacom = gs_recnumber(j)
            End If
        Next
        g_resgraphcaption = "箱ひげ図"
        g_graphtype = 21
        ' Row 0 holds names, row 1 the record count and rows 2 onward the values. With counts 3
        ' and 5 the upper bound is 6: the longer column fills rows 2 to 6, while the shorter fills
        ' rows 2 to 4 and leaves 5 and 6 empty.
        g_resgraphrow = datacom + 1
        g_resgraphcol = gs_varnumber
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For j As Integer = 0 To gs_varnumber - 1
            g_resgraphdata(0, j + 1) = gs_varname(j)
            g_resgraphdata(1, j + 1) = gs_recnumber(j)
            For i = 0 To gs_recnumber(j) - 1
                g_resgraphdata(i + 2, j + 1) = gs_data(i, j)
            Next
        Next

        ' The previous graph form is disposed and a new one built once the buffer is complete.
        If Not (IsNothing(g_frmResultGraph)) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub

' Validation failures set g_message and show it before leaving.
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    Private Sub cmdGSTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGSTest.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Grubbs-Smirnov outlier check on one chosen column. It tests whether the minimum and the
        ' maximum should be discarded, on the raw values and, when every value is positive, on
        ' their logarithms. It also reports how normal the data are once each extreme is removed.
        g_message = "処理できません。"

        ' 簡易問題では、群別データで二値を選択出来るので、それ用
        'UPGRADE_WARNING: オブジェクト dataform の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim dataform As Integer

        ' optData1 needs exactly two picked columns, as for the frequency table.
        If (optData1.Checked = True) Then
            ' 先頭列で群分け
            'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            If (gs_pvarnumber <> 2) Then
                'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                g_message = "変数を2つ選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 0
        ElseIf optData2.Checked Then
            If g_colnumber(g_currentpage)= 1 Then
                ReDim gs_pvardata(0)
                'UPGRADE_WARNING: オブジェクト gs_pvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvarnumber = 1
                'UPGRADE_WARNING: オブジェクト gpvardata() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                gs_pvardata(0) = 1
            Else
                'UPGRADE_WARNING: オブジェクト gpvarnumber の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                If gs_pvarnumber < 1 Then
                    'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                    g_message = "変数を選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If
            dataform = 3
        ElseIf optData3.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数は２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dataform = 10
        End If
        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim ret As Integer
        Dim nodata, minobs, maxobs, indivi, indivj, indivk As Integer
        Dim fmin, fmax, temp As Double
        Dim fdata() As Double
        Dim indexmin, mindata, mindata1, mindata2 As Integer
        Dim indexmax, maxdata, maxdata1, maxdata2 As Integer
        Dim fgstp0(), fglnstp0() As Double
        Dim fgstp02(1), fglnstp02(1), fgstpmax02(1), fglnstpmax02(1) As Double

		Dim avgf, stdf, avgln, stdln As Double
        Dim tmin, tmax, tlnmin, tlnmax As Double
        Dim pswmin, pswmax, pswlnmin, pswlnmax As Double
        Dim probmin, probmax, problnmin, problnmax As Integer

        ret = stat_makedata(dataform)
        If ret = 1 Then
            GoTo ErrorHandler
        End If

        ' mindata is reused as the chosen column index; the combo matching is the same as in
        ' cmdFreq_Click.
        mindata = 0
        For indivi = 0 To gs_varnumber - 1
            'UPGRADE_WARNING: オブジェクト gs_vardata() の既定プロパティを解決できません。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            If optData1.Checked Then
                'UPGRADE_WARNING: オブジェクト cmdbVar.Text の既定プロパティを解決できません。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                If cmbVar.Text = VB.Format(gs_vardata(0), "000") & "-" & gs_varname(indivi) Then
                    mindata = indivi
                    Exit For
                ElseIf cmbVar.Text = "すべて" Then
                    mindata = -1
                End If
            Else
                'UPGRADE_WARNING: オブジェクト cmdbVar.Text の既定プロパティを解決できません。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                If cmbVar.Text = VB.Format(gs_vardata(indivi), "000") & "-" & gs_varname(indivi) Then
                    mindata = indivi
                    Exit For
                ElseIf cmbVar.Text = "すべて" Then
                    mindata = -1
                End If
            End If
        Next
        ' The test works on a single column, so the "すべて" entry is refused.
        If mindata = -1 Then
            g_message = "すべての変数を選択するとできません。"
            GoTo ErrorHandler
        End If

        nodata = gs_recnumber(mindata)
        ' Three records are the minimum, so that two values remain after dropping an extreme.
        If nodata < 3 Then
            g_message = "データ数が不足しています。"
            GoTo ErrorHandler
        End If
        ' Strict comparisons keep the first occurrence of a tied extreme; for 5, 1, 1 the minimum
        ' index is 1.
        indexmin = 0
        indexmax = 0
        fmin = gs_data(0, mindata)
        fmax = gs_data(0, mindata)
        For indivj = 0 To nodata - 1
            If fmin > gs_data(indivj, mindata) Then
                fmin = gs_data(indivj, mindata)
                indexmin = indivj
            End If
            If fmax < gs_data(indivj, mindata) Then
                fmax = gs_data(indivj, mindata)
                indexmax = indivj
            End If
        Next
        minobs = 0
        ' minobs = 1 flags a value of 0 or below, which switches off every logarithmic analysis
        ' because the logarithm is undefined there.
        If fmin <= 0 Then
            minobs = 1
        End If
        ' fdata gets the n − 1 values without the minimum, and psw_data returns a normality
        ' probability for them. When logs are allowed, the same array is log-transformed in place
        ' and tested again.
        ReDim fdata(nodata - 2)
        indivk = 0
        For indivj = 0 To nodata - 1
            If indivj <> indexmin Then
                fdata(indivk) = gs_data(indivj, mindata)
                indivk = indivk + 1
            End If
        Next
        pswmin = psw_data(nodata - 1, fdata)
        If minobs = 0 Then
            For indivj = 0 To nodata - 2
                fdata(indivj) = Math.Log(fdata(indivj))
            Next
            pswlnmin = psw_data(nodata - 1, fdata)
        End If

        ' Same steps with the maximum removed instead of the minimum.
        ReDim fdata(nodata - 2)
        indivk = 0
        For indivj = 0 To nodata - 1
            If indivj <> indexmax Then
                fdata(indivk) = gs_data(indivj, mindata)
                indivk = indivk + 1
            End If
        Next
        pswmax = psw_data(nodata - 1, fdata)
        If minobs = 0 Then
            For indivj = 0 To nodata - 2
                fdata(indivj) = Math.Log(fdata(indivj))
            Next
            pswlnmax = psw_data(nodata - 1, fdata)
        End If

        ' fgstp0 holds all n values and fglnstp0 their logs; the logs are filled only when every
        ' value is positive.
        ReDim fgstp0(nodata - 1)
        ReDim fglnstp0(nodata - 1)
        For indivj = 0 To nodata - 1
            fgstp0(indivj) = gs_data(indivj, mindata)
        Next
        If minobs = 0 Then
            For indivj = 0 To nodata - 1
                fglnstp0(indivj) = Math.Log(gs_data(indivj, mindata))
            Next
        End If
        avgf = 0
        stdf = 0
        For indivj = 0 To nodata - 1
            avgf = avgf + fgstp0(indivj)
            stdf = stdf + fgstp0(indivj) ^ 2
        Next
        ' Mean and sample standard deviation, computed as in the other handlers, first for the raw
        ' values and then for the logs.
        avgf = avgf / nodata
        stdf = ((stdf / (nodata - 1)) - avgf ^ 2 * nodata / (nodata - 1)) ^ 0.5
        If minobs = 0 Then
            avgln = 0
            stdln = 0
            For indivj = 0 To nodata - 1
                avgln = avgln + fglnstp0(indivj)
                stdln = stdln + fglnstp0(indivj) ^ 2
            Next
            avgln = avgln / nodata
            stdln = ((stdln / (nodata - 1)) - avgln ^ 2 * nodata / (nodata - 1)) ^ 0.5
        End If

		' T_min = (mean − min)/sd and T_max = (max − mean)/sd. Example 1, 2, 3, 10: mean 4 and sd
		' ≈ 4.08, so T_min ≈ 0.73 and T_max ≈ 1.47.
		tmin = (avgf - fgstp0(indexmin)) / stdf
		tmax = (fgstp0(indexmax) - avgf) / stdf
        ' Judging by the printing below, pgs_dist returns 0 for n.s., 1 for p < 0.05 and other
        ' values for p < 0.01. It also fills its two-element array with the values printed as
        ' T(0.05) and T(0.01).
        probmin = pgs_dist(tmin, nodata, fgstp02)
        probmax = pgs_dist(tmax, nodata, fgstpmax02)
        If minobs = 0 Then
            tlnmin = (avgln - fglnstp0(indexmin)) / stdln
            tlnmax = (fglnstp0(indexmax) - avgln) / stdln
            problnmin = pgs_dist(tlnmin, nodata, fglnstp02)
            problnmax = pgs_dist(tlnmax, nodata, fglnstpmax02)
        End If
        Dim fromcol, tocol As Integer
		resprint("Grubbs-Smirnov棄却検定結果")
		resprint("")
		' For paired data the title shows the first variable name as "(name)/2"; otherwise it
		' shows the chosen name.
		If optData3.Checked Then
            resprint("検定データ：(" & gs_varname(0) & ")/2")
        Else
            resprint("検定データ：" & gs_varname(mindata))
        End If
        resprint("データ数：" & nodata)
        ' The comparison values printed are the ones from the call made for the minimum.
        resprint("棄却検定比較値：T(0.05)=" & VB.Format(fgstp02(0), "0.000") & ", T(0.01)=" & VB.Format(fgstp02(1), "0.000"))
        resprint("")
        resprint("最小値の棄却検定")
        resprint("最小値：" & gs_data(indexmin, mindata))
        resprint("最小値を除いた正規性検定確率 p= " & VB.Format(pswmin, "0.0000"))
        ' Normality of the data without the extreme: p >= 0.1 is marked as recommended, 0.05 <= p
        ' < 0.1 is accepted, and lower values are not.
        If pswmin >= 0.1 Then
            resprint("　最小値を除いて正規分布とみなす。<<推奨>>")
        ElseIf pswmin >= 0.05 Then
            resprint("　最小値を除いて正規分布とみなす。")
        Else
            resprint("　最小値を除いて正規分布といえない。")
        End If
        resprint("　棄却検定統計量 T= " & VB.Format(tmin, "0.000"))
        If probmin = 0 Then
            resprint("　検定結果 n.s.　最小値を利用")
        ElseIf probmin = 1 Then
            resprint("　検定結果 p<0.05　最小値を棄却")
        Else
            resprint("　検定結果 p<0.01　最小値を棄却")
        End If
        ' The logarithmic report appears only when every value is positive; otherwise a fixed line
        ' says it cannot be done.
        If minobs = 0 Then
            resprint("最小値を除いた対数正規性検定確率 p= " & VB.Format(pswlnmin, "0.0000"))
            If pswlnmin >= 0.1 Then
                resprint("　最小値を除いて対数正規分布とみなす。<<推奨>>")
            ElseIf pswlnmin >= 0.05 Then
                resprint("　最小値を除いて対数正規分布とみなす。")
            Else
                resprint("　最小値を除いて対数正規分布といえない。")
            End If
            resprint("　棄却検定統計量 T= " & VB.Format(tlnmin, "0.000"))
            If problnmin = 0 Then
                resprint("　検定結果 n.s.　最小値を利用")
            ElseIf problnmin = 1 Then
                resprint("　検定結果 p<0.05　最小値を棄却")
            Else
                resprint("　検定結果 p<0.01　最小値を棄却")
            End If
        Else
            resprint("最小値の対数正規性棄却検定は0以下のデータがあるためできません。")
        End If
        resprint("")
        ' Mirror of the minimum report, applied to the maximum.
        resprint("最大値の棄却検定")
        resprint("最大値：" & gs_data(indexmax, mindata))
        resprint("最大値を除いた正規性検定確率 p= " & VB.Format(pswmax, "0.0000"))
        If pswmax >= 0.1 Then
            resprint("　最大値を除いて正規分布とみなす。<<推奨>>")
        ElseIf pswmax >= 0.05 Then
            resprint("　最大値を除いて正規分布とみなす。")
        Else
            resprint("　最大値を除いて正規分布といえない。")
        End If
        resprint("　棄却検定統計量 T= " & VB.Format(tmax, "0.000"))
        If probmax = 0 Then
            resprint("　検定結果 n.s.　最大値を利用")
        ElseIf probmax = 1 Then
            resprint("　検定結果 p<0.05　最大値を棄却")
        Else
            resprint("　検定結果 p<0.01　最大値を棄却")
        End If
        If minobs = 0 Then
            resprint("最大値を除いた対数正規性検定確率 p= " & VB.Format(pswlnmax, "0.0000"))
            If pswlnmax >= 0.1 Then
                resprint("　最大値を除いて対数正規分布とみなす。<<推奨>>")
            ElseIf pswlnmax >= 0.05 Then
                resprint("　最大値を除いて対数正規分布とみなす。")
            Else
                resprint("　最大値を除いて対数正規分布といえない。")
            End If
            resprint("　棄却検定統計量 T= " & VB.Format(tlnmax, "0.000"))
            If problnmax = 0 Then
                resprint("　検定結果 n.s.　最大値を利用")
            ElseIf problnmax = 1 Then
                resprint("　検定結果 p<0.05　最大値を棄却")
            Else
                resprint("　検定結果 p<0.01　最大値を棄却")
            End If
        Else
            resprint("最大値の対数正規性棄却検定は0以下のデータがあるためできません。")
        End If
        g_restextcaption = "Grubbs-Smirnov棄却検定"
        If (Not IsNothing(g_frmResultText)) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

	Private Sub cmdGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGroup.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        'UPGRADE_WARNING: オブジェクト dataform の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim dataform As Integer
        ' Group statistics from by-group data laid out as value, count 1, count 2, and so on. Only
        ' optData2 is accepted, with at least two picked columns; the data are loaded with
        ' dataform 100 and then passed through stat_gprimary and stat_gdispprim.
        g_message = "処理できません。"
		' optData1 and optData3 are refused with the same message pointing to the by-group layout.
		If optData1.Checked Then
            g_message = "群別データから（値, 度数１, 度数２, …）を使って下さい。"
            GoTo ErrorHandler
        Else

			If optData2.Checked Then
                If gs_pvarnumber < 2 Then
                    g_message = "変数を２つ以上（値, 度数１, 度数２, …）選んで下さい。"
                    GoTo ErrorHandler
                End If
                dataform = 100
                Dim i As Integer = 1
            ElseIf optData3.Checked Then
                g_message = "群別データから（値, 度数１, 度数２, …）を使って下さい。"
                GoTo ErrorHandler
            End If
            Dim ret As Integer

			ret = stat_makedata(dataform)
			If (ret = 1) Then
				GoTo ErrorHandler
			End If

            ret = stat_gprimary
            If ret = 1 Then GoTo ErrorHandler
            ret = stat_gdispprim()
			If (ret = 1) Then
				GoTo ErrorHandler
			End If
		End If
		Exit Sub

ErrorHandler:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub

    Private Sub cmdNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNote.Click
        ' Prints a fixed note through resprint, then opens a 520 × 300 text window centred in the
        ' MDI parent; with a parent of 1000 × 800 it sits at Left 240, Top 250.
        resprint("注意")
        resprint("「群分け平均」は先頭列で群分けで、平均だけを簡易的に表示したものです。")
        resprint("「群統計量」は群別データからで、値, データ数１, データ数２, … と")
        resprint("並べられたデータの統計量です。")
        'UPGRADE_WARNING: オブジェクト g_restextcaption の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        g_restextcaption = "注意"
        If (Not IsNothing(g_frmResultText)) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
    End Sub

    Private Sub cmdCSum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCSum.Click
        'UPGRADE_WARNING: オブジェクト g_message の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error GoTo ErrorHandler
        ' Row-wise totals across the picked columns, loaded with dataform 100 whatever layout is
        ' checked. Each row reports its number of filled cells, sum, mean and population standard
        ' deviation.
        g_message = "列集計に問題があります。"

        'UPGRADE_WARNING: オブジェクト ret の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        Dim ret, indivi, indivj As Integer
        Dim nodata() As Integer
        Dim rowsum, rowsqsum, rowavg, rowsd As Double
        Dim rsum(), rsqsum(), rmean(), rstd() As Double
        ret = stat_makedata(100)
        If ret = 1 Then GoTo ErrorHandler

        ' Arrays are sized by gs_recnumber(0), the first variable's record count, with one slot
        ' per row.
        ReDim nodata(gs_recnumber(0) - 1)
        ReDim rsum(gs_recnumber(0) - 1)
        ReDim rsqsum(gs_recnumber(0) - 1)
        ReDim rmean(gs_recnumber(0) - 1)
        ReDim rstd(gs_recnumber(0) - 1)

        For indivi = 0 To gs_recnumber(0) - 1
            nodata(indivi) = 0
            rsum(indivi) = 0
            rsqsum(indivi) = 0
            ' Counts the cells of the row whose text is not empty.
            For indivj = 0 To gs_varnumber - 1
                If CStr(gs_data(indivi, indivj)) <> "" Then
                    nodata(indivi) = nodata(indivi) + 1
                End If
            Next
            ' A row with an empty cell gets the sentinel −9.99999999E+99 in its sum and square sum
            ' and the loop stops, so such a row shows only its count.
            For indivj = 0 To gs_varnumber - 1
                If CStr(gs_data(indivi, indivj)) <> "" Then
                    rsum(indivi) = rsum(indivi) + gs_data(indivi, indivj)
                    rsqsum(indivi) = rsqsum(indivi) + gs_data(indivi, indivj) ^ 2
                Else
                    rsum(indivi) = -9.99999999E+99
                    rsqsum(indivi) = -9.99999999E+99
                    Exit For
                End If
            Next
            If rsum(indivi) <> -9.99999999E+99 Then
                ' The mean divides by gs_varnumber, and the standard deviation uses the population
                ' form √(Σx²/n − mean²). Example 2, 4, 6: mean 4 and √(18.67 − 16) ≈ 1.633.
                rmean(indivi) = rsum(indivi) / gs_varnumber
                rstd(indivi) = (rsqsum(indivi) / gs_varnumber - rmean(indivi) ^ 2) ^ 0.5
            Else
                rmean(indivi) = -9.99999999E+99
                rstd(indivi) = -9.99999999E+99
            End If
        Next
        g_resgridrow = gs_recnumber(0)
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "カウント"
        g_resgriddata(0, 2) = "合計"
        g_resgriddata(0, 3) = "平均"
        g_resgriddata(0, 4) = "標準偏差P"
        For indivi = 0 To gs_recnumber(0) - 1
            ' Row labels come from column 0 of the grid page, offset one row below the header.
            g_resgriddata(indivi + 1, 0) = g_grid(g_currentpage, indivi + 1, 0)
            g_resgriddata(indivi + 1, 1) = nodata(indivi)
            If rsum(indivi) <> -9.99999999E+99 Then
                g_resgriddata(indivi + 1, 2) = rsum(indivi)
                g_resgriddata(indivi + 1, 3) = rmean(indivi)
                g_resgriddata(indivi + 1, 4) = rstd(indivi)
            Else
                g_resgriddata(indivi + 1, 2) = ""
                g_resgriddata(indivi + 1, 3) = ""
                g_resgriddata(indivi + 1, 4) = ""
            End If
        Next
        ' Automatic decimals are switched off for this grid, and the new grid formats columns 3
        ' and 4 (mean and standard deviation) with "0.000".
        g_resgridautodecimal = False
        g_resgridcaption = "選択列集計"
        If Not (IsNothing(g_frmResultGrid)) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 3, g_resgridrow, 4, "0.000")
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

	Private Sub chkQuantile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkQuantile.CheckedChanged
        ' The mapping is inverted: checked stores 0 in gs_quantile and unchecked stores 1.
        If chkQuantile.Checked Then
            gs_quantile = 0
        Else
            gs_quantile = 1
        End If
	End Sub
	
	Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
		' chkSide only affects the optData1 branch of cmdMean_Click, so it is enabled only while
		' optData1 is selected.
		chkSide.Enabled = True
	End Sub
	
	Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
		chkSide.Enabled = False
	End Sub
	
	Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged
		chkSide.Enabled = False
	End Sub
#End Region
End Class
