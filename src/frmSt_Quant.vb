' Implements a menu form for quantitative statistics whose option buttons optData1 to optData3
' choose a data layout, enable the matching analysis buttons, and are copied into the analysis
' forms it opens. Each analysis button disposes any earlier instance held in its global variable
' and constructs a new one. Three handlers compute results directly. Each builds data with
' stat_makedata or stat_setcorrdata and then calls stat_mean and the probability routines. It
' fills the shared g_resgriddata or g_resgraphdata array, with row 0 as a header, and then
' replaces the global result form. Failures jump to a label that shows g_message in an exclamation
' message box.
Option Strict Off
Option Explicit On
#Disable Warning BC42105 ' 関数は値をすべてのコード パスに返すとは限りません
#Disable Warning BC42105 ' 関数は値をすべてのコード パスに返すとは限りません
#Disable Warning BC42105 ' 関数は値をすべてのコード パスに返すとは限りません
#Disable Warning BC42105 ' 関数は値をすべてのコード パスに返すとは限りません
#Disable Warning BC42105 ' 関数は値をすべてのコード パスに返すとは限りません
Friend Class frmSt_Quant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unlike the other analysis buttons, this one always copies all three option states, including
    ''' optData3, into the new form.
    ''' </summary>
    Private Sub cmdNorm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNorm.Click

        ' Disposing the old instance before overwriting the reference means only one such form is
        ' kept in the global. IsNothing covers the first click, when the global is still empty.
        If Not IsNothing(g_frmSt_QBase) Then
            g_frmSt_QBase.Dispose()
        End If

        g_frmSt_QBase = New frmSt_QBase

        g_frmSt_QBase.optData1.Checked = Me.optData1.Checked
        g_frmSt_QBase.optData2.Checked = Me.optData2.Checked
        g_frmSt_QBase.optData3.Checked = Me.optData3.Checked

    End Sub
    Private Sub cmdFtest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFtest.Click

        If Not IsNothing(g_frmSt_Ftest) Then
            g_frmSt_Ftest.Dispose()
        End If

        g_frmSt_Ftest = New frmSt_Ftest
        ' When optData3 is checked, the new form keeps its own default option states. Otherwise
        ' optData1 and optData2 are mirrored into it. cmdQ1 through cmdQ5 follow the same rule.
        If Me.optData3.Checked = False Then
            g_frmSt_Ftest.optData1.Checked = Me.optData1.Checked
            g_frmSt_Ftest.optData2.Checked = Me.optData2.Checked
        End If

    End Sub

    Private Sub cmdQ1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQ1.Click

        If Not IsNothing(g_frmSt_Q1) Then
            g_frmSt_Q1.Dispose()
        End If

        g_frmSt_Q1 = New frmSt_Q1
        If Me.optData3.Checked = False Then
            g_frmSt_Q1.optData1.Checked = Me.optData1.Checked
            g_frmSt_Q1.optData2.Checked = Me.optData2.Checked
        End If
    End Sub

    Private Sub cmdQ2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQ2.Click

        If Not IsNothing(g_frmSt_Q2) Then
            g_frmSt_Q2.Dispose()
        End If

        g_frmSt_Q2 = New frmSt_Q2
        If Me.optData3.Checked = False Then
            g_frmSt_Q2.optData1.Checked = Me.optData1.Checked
            g_frmSt_Q2.optData2.Checked = Me.optData2.Checked
        End If

    End Sub

    Private Sub cmdQ3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQ3.Click
        If Not IsNothing(g_frmSt_Q3) Then
            g_frmSt_Q3.Dispose()
        End If

        g_frmSt_Q3 = New frmSt_Q3
        If Me.optData3.Checked = False Then
            g_frmSt_Q3.optData1.Checked = Me.optData1.Checked
            g_frmSt_Q3.optData2.Checked = Me.optData2.Checked
        End If

    End Sub

    Private Sub cmdQ4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQ4.Click
        If Not IsNothing(g_frmSt_Q4) Then
            g_frmSt_Q4.Dispose()
        End If

        g_frmSt_Q4 = New frmSt_Q4
        If Me.optData3.Checked = False Then
            g_frmSt_Q4.optData1.Checked = Me.optData1.Checked
            g_frmSt_Q4.optData2.Checked = Me.optData2.Checked
        End If
    End Sub

    Private Sub cmdQ5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQ5.Click

        If Not IsNothing(g_frmSt_Q5) Then
            g_frmSt_Q5.Dispose()
        End If

        g_frmSt_Q5 = New frmSt_Q5
        If Me.optData3.Checked = False Then
            g_frmSt_Q5.optData1.Checked = Me.optData1.Checked
            g_frmSt_Q5.optData2.Checked = Me.optData2.Checked
        End If

    End Sub

    ''' <summary>
    ''' No option state is passed here or in cmdQ7_Click. These two buttons are enabled by
    ''' optData3_CheckedChanged and disabled by the other two option handlers.
    ''' </summary>
    Private Sub cmdQ6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQ6.Click

        If Not IsNothing(g_frmSt_Q6) Then
            g_frmSt_Q6.Dispose()
        End If

        g_frmSt_Q6 = New frmSt_Q6

    End Sub

    Private Sub cmdQ7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQ7.Click
        If Not IsNothing(g_frmSt_Q7) Then
            g_frmSt_Q7.Dispose()
        End If

        g_frmSt_Q7 = New frmSt_Q7
    End Sub

    Private Sub frmSt_Quant_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Anchors the form near the bottom-right corner of g_frmMDIAnalysis. For example, with a
        ' parent height of 800 and a form height of 300, Top becomes 800 - 300 - 70 = 430.
        Me.Top = g_frmMDIAnalysis.Height - Me.Height - 70
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

    End Sub

    Private Sub frmSt_Quant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        Me.Focus()

    End Sub

    Private Sub frmSt_Quant_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Clears the global reference when the form closes, so the variable no longer points at a
        ' closed form.
        g_frmSt_Quant = Nothing
    End Sub

    Private Sub cmdSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set

    End Sub

    ''' <summary>
    ''' optData1 and optData2 enable the same buttons: cmdQ1 to cmdQ5 and cmdFtest on, and cmdQ6 and
    ''' cmdQ7 off. optData3_CheckedChanged sets the reverse.
    ''' </summary>
    Private Sub optData1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
        Me.cmdQ1.Enabled = True
        Me.cmdQ2.Enabled = True
        Me.cmdQ3.Enabled = True
        Me.cmdQ4.Enabled = True
        Me.cmdQ5.Enabled = True
        Me.cmdQ6.Enabled = False
        Me.cmdQ7.Enabled = False
        Me.cmdFtest.Enabled = True
    End Sub

    Private Sub optData2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
        Me.cmdQ1.Enabled = True
        Me.cmdQ2.Enabled = True
        Me.cmdQ3.Enabled = True
        Me.cmdQ4.Enabled = True
        Me.cmdQ5.Enabled = True
        Me.cmdQ6.Enabled = False
        Me.cmdQ7.Enabled = False
        Me.cmdFtest.Enabled = True
    End Sub

    Private Sub optData3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged
        Me.cmdQ1.Enabled = False
        Me.cmdQ2.Enabled = False
        Me.cmdQ3.Enabled = False
        Me.cmdQ4.Enabled = False
        Me.cmdQ5.Enabled = False
        Me.cmdQ6.Enabled = True
        Me.cmdQ7.Enabled = True
        Me.cmdFtest.Enabled = False
    End Sub
    ''' <summary>
    ''' Chooses and runs a two-group comparison for each pair of columns. A normality value below
    ''' 0.05 leads to the rank-sum result. Otherwise an F value below 0.05 leads to the Welch t
    ''' result, and anything else leads to the ordinary t result. The outcome is written to the
    ''' result grid.
    ''' </summary>
    Private Sub cmdAuto1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAuto1.Click
        On Error GoTo Err_cmdAuto2_Click

        Dim statdatamode, ret As Integer
        Dim i, j, k As Integer
        Dim Ftest(), ttest(), wttest(), wiltest() As Double
        Dim largevar As Integer

        ' Default text shown when a step fails without setting a more specific message, including
        ' runtime errors caught by On Error.
        g_message = "処理できません。"

        ' optData1 selects mode 0 and requires at least two chosen variables. optData2 selects
        ' mode 3 and requires exactly two.
        If Me.optData1.Checked = True Then
            statdatamode = 0
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo Err_cmdAuto2_Click
            End If
        ElseIf Me.optData2.Checked = True Then
            statdatamode = 3
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo Err_cmdAuto2_Click
            End If
        End If

        ret = stat_makedata(statdatamode)
        If ret = RET_ERROR Then
            GoTo Err_cmdAuto2_Click
        Else

            ' Mode 0 needs exactly two groups. gs_category above 2 or equal to 1 stops with a
            ' message before any test is run.
            If statdatamode = 0 Then
                If gs_category > 2 Then
                    g_message = "群が３群以上になっています。"
                    GoTo Err_cmdAuto2_Click
                End If
                If gs_category = 1 Then
                    g_message = "群が１群だけです。"
                    GoTo Err_cmdAuto2_Click
                End If
            End If

            ret = stat_mean()

            If ret = RET_ERROR Then
                GoTo Err_cmdAuto2_Click
            End If
            Dim sw(gs_varnumber - 1) As Double
            'check normal
            For j = 0 To gs_varnumber - 1
                k = gs_recnumber(j)
                Dim buf(k - 1) As Double
                For i = 0 To k - 1
                    buf(i) = gs_data(i, j)
                Next i

                sw(j) = psw_data(k, buf)
            Next j

            ' The columns are treated as two halves, so column j is paired with column largevar +
            ' j. For example, gs_varnumber = 4 gives largevar = 2 and the pairs 0 with 2 and 1
            ' with 3.
            largevar = gs_varnumber / 2

            Dim swmin(largevar - 1) As Double
            For j = 0 To largevar - 1
                ' The smaller of the two normality values in a pair decides. For example, 0.20 and
                ' 0.03 give 0.03, which sends the row to the rank-sum branch.
                If sw(0 + j) <= sw(largevar + j) Then
                    swmin(j) = sw(0 + j)
                Else
                    swmin(j) = sw(largevar + j)
                End If
            Next j

            ReDim Ftest(largevar - 1)
            ReDim ttest(largevar - 1)
            ReDim wttest(largevar - 1)
            ReDim wiltest(largevar - 1)


            For j = 0 To largevar - 1
                k = largevar + j
                Ftest(j) = prftest(j, k)
                ' With a one-sided setting the probabilities are used as returned. Otherwise the
                ' t, Welch t and rank probabilities are doubled, so 0.03 becomes 0.06, but Ftest
                ' is never doubled.
                If gs_signif = SIDE_1 Then
                    ttest(j) = prttest(j, k)
                    wttest(j) = prwttest(j, k)
                    wiltest(j) = prwiltest(j, k)
                Else
                    ttest(j) = prttest(j, k) * 2
                    wttest(j) = prwttest(j, k) * 2
                    wiltest(j) = prwiltest(j, k) * 2
                End If

            Next j
            g_resgridcaption = "検定結果"

            ' ReDim uses upper bounds, so the grid has rows 0 to largevar and columns 0 to 4. Row
            ' 0 and column 0 hold the headers and labels.
            g_resgridrow = largevar
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            ' The corner cell shows "name0:name1" for optData2, and otherwise the first variable
            ' name followed by the suffix 別.
            If Me.optData2.Checked = True Then
                g_resgriddata(0, 0) = gs_pvarname(0) & ":" & gs_pvarname(1)
            Else
                g_resgriddata(0, 0) = gs_pvarname(0) & "別"
            End If
            g_resgriddata(0, 1) = "正規性"
            g_resgriddata(0, 2) = "等分散性"
            g_resgriddata(0, 3) = "検定手法"

            If gs_signif = SIDE_1 Then
                g_resgriddata(0, 4) = "片側確率"
            Else
                g_resgriddata(0, 4) = "両側確率"
            End If

            For j = 0 To largevar - 1
                ' For optData1, row labels come from gs_pvarname starting at index 1. For
                ' optData2, each row gets the fixed label 群別データ.
                If Me.optData1.Checked = True Then
                    g_resgriddata(j + 1, 0) = gs_pvarname(j + 1)
                Else
                    If Me.optData2.Checked = True Then
                        g_resgriddata(j + 1, 0) = "群別データ"
                    End If
                End If

                ' Probabilities are stored as strings formatted to four decimals. When normality
                ' is rejected, the equal-variance cell is left empty.
                If swmin(j) < 0.05 Then
                    g_resgriddata(j + 1, 1) = "なし"
                    g_resgriddata(j + 1, 2) = ""
                    g_resgriddata(j + 1, 3) = "順位和検定"
                    g_resgriddata(j + 1, 4) = Format(wiltest(j), "0.0000")
                Else
                    g_resgriddata(j + 1, 1) = "ありとみなす"

                    If Ftest(j) < 0.05 Then
                        g_resgriddata(j + 1, 2) = "なし"
                        g_resgriddata(j + 1, 3) = "Welch t 検定"
                        g_resgriddata(j + 1, 4) = Format(wttest(j), "0.0000")
                    Else
                        g_resgriddata(j + 1, 2) = "ありとみなす"
                        g_resgriddata(j + 1, 3) = "t 検定"
                        g_resgriddata(j + 1, 4) = Format(ttest(j), "0.0000")
                    End If

                End If
            Next j


            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If

            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 4, g_resgridrow, g_resgridcol, "0.0000")

        End If

        Exit Sub

' Reached by explicit GoTo on validation failures and by On Error on runtime errors. Style 48
' shows an exclamation icon with whatever g_message held at that point.
Err_cmdAuto2_Click:
        MsgBox(g_message, 48)

    End Sub

    ''' <summary>
    ''' Builds a bar-graph table of means with error bars for the selected layout and opens a new
    ''' result graph form. Each option runs its own count check, then stat_makedata with mode 0, 3
    ''' or 10, then stat_mean.
    ''' </summary>
    Private Sub BtnGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGraph.Click

        On Error GoTo Err_BarMATSub2_Click

        Dim statdatamode, ret As Integer
        Dim i As Integer
        Dim groupname As String

        g_message = "処理に問題があります。"

        If Me.optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選択して下さい。"
                GoTo Err_BarMATSub2_Click
            End If
            statdatamode = 0
            ret = stat_makedata(statdatamode)
            If ret = RET_ERROR Then
                GoTo Err_BarMATSub2_Click
            End If
            ret = stat_mean()
            If ret >= RET_ERROR Then
                GoTo Err_BarMATSub2_Click
            End If
        ElseIf Me.optData2.Checked = True Then
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選択して下さい。"
                GoTo Err_BarMATSub2_Click
            End If
            statdatamode = 3
            ret = stat_makedata(statdatamode)
            If ret = RET_ERROR Then
                GoTo Err_BarMATSub2_Click
            End If
            ret = stat_mean()
            If ret >= RET_ERROR Then
                GoTo Err_BarMATSub2_Click
            End If
        ElseIf Me.optData3.Checked = True Then
            If gs_pvarnumber <> 2 Then
                g_message = "２群ではありません。"
                GoTo Err_BarMATSub2_Click
            End If
            ' optData3 uses mode 10, and its check rejects anything other than exactly two chosen
            ' variables.
            statdatamode = 10
            ret = stat_makedata(statdatamode)
            If ret = RET_ERROR Then
                GoTo Err_BarMATSub2_Click
            End If
            ret = stat_mean()
            If ret >= RET_ERROR Then
                GoTo Err_BarMATSub2_Click
            End If
        End If

        g_resgraphrow = gs_varnumber
        g_resgraphcol = 2

        ' Row 0 holds the column headers for the mean and the error value. Rows 1 to gs_varnumber
        ' hold one variable each, with its name in column 0.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "平均値"
        g_resgraphdata(0, 2) = "標準誤差"

        ' For optData3, only row 1 is written, using index 0 of gs_varname, gs_mean, gs_var and
        ' gs_no.
        If Me.optData3.Checked = True Then
            groupname = gs_varname(0)
            g_resgraphdata(1, 0) = groupname
            g_resgraphdata(1, 1) = gs_mean(0)
            ' With ChkSDev checked, the bar error is sqrt(var). Otherwise it is sqrt(var / n). For
            ' var = 16 and n = 4, that gives 4 and 2 respectively.
            If ChkSDev.Checked = True Then
                g_resgraphdata(1, 2) = gs_var(0) ^ 0.5
            Else
                g_resgraphdata(1, 2) = (gs_var(0) / gs_no(0)) ^ 0.5
            End If
        Else
            For i = 0 To g_resgraphrow - 1
                g_resgraphdata(i + 1, 0) = gs_varname(i)
            Next i
            For i = 0 To g_resgraphrow - 1

                g_resgraphdata(i + 1, 1) = gs_mean(i)
                If ChkSDev.Checked = True Then
                    g_resgraphdata(i + 1, 2) = gs_var(i) ^ 0.5
                Else
                    g_resgraphdata(i + 1, 2) = (gs_var(i) / gs_no(i)) ^ 0.5
                End If
            Next i
        End If

        ' The caption follows the same ChkSDev choice, so the title matches the error values
        ' computed above.
        If ChkSDev.Checked = True Then
            g_resgraphcaption = "標準偏差付き棒グラフ"
        Else
            g_resgraphcaption = "標準誤差付き棒グラフ"
        End If
        ' The graph type code and the graph data are set in globals before the new frmResultGraph
        ' is constructed.
        g_graphtype = 26
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        Exit Sub


Err_BarMATSub2_Click:
        MsgBox(g_message, 48)
    End Sub


    ''' <summary>
    ''' Runs a paired comparison for each column. Depending on the normality value, the row reports
    ''' either a t probability computed from the column's mean and variance, or a signed-rank
    ''' probability built from stat_setsigrank and pswil_dist.
    ''' </summary>
    Private Sub cmdAuto2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAuto2.Click
        On Error GoTo Err_cmdAuto2_Click

        Dim ret, ret1 As Integer
        Dim i, j As Integer
        Dim sw() As Double
        Dim rec As Integer
        Dim data() As Double
        Dim nn1(), nn2(), maxnn1nn2() As Integer
        Dim tie(), rt1(), rt2() As Double
        Dim maxvar1var2(), wilalpha() As Double
        Dim k As Short
        Dim Ftest As Double
        Dim rank As Double

        g_message = "処理できません。"

        ' chkNext picks the argument passed to stat_setcorrdata: 0 when checked and 1 when not.
        If Me.chkNext.Checked = True Then
            ret = stat_setcorrdata(0)
        Else
            ret = stat_setcorrdata(1)
        End If
        If ret = RET_ERROR Then
            GoTo Err_cmdAuto2_Click
        End If

        ReDim sw(gs_varnumber - 1)

        ' Normality values are taken from the columns prepared by stat_setcorrdata, before
        ' stat_mean runs.
        For j = 0 To gs_varnumber - 1
            rec = gs_recnumber(j)
            ReDim data(rec - 1)
            For i = 0 To rec - 1
                data(i) = gs_data(i, j)
            Next i

            sw(j) = psw_data(rec, data)
        Next j

        ret = stat_mean()
        'check
        If ret = RET_ERROR Then
            GoTo Err_cmdAuto2_Click
        End If

        '対応のあるｔ検定 
        Dim coralpha() As Double
        ReDim coralpha(gs_varnumber - 1)
        ' t = sqrt(n) * |mean| / sqrt(var) with n - 1 degrees of freedom. For example, n = 9, mean
        ' = 2 and var = 4 give t = 3 * 2 / 2 = 3 with k = 8. This is done right after stat_mean
        ' and before the rank loop below reads gs_no and gs_mean.
        For j = 0 To gs_varnumber - 1
            k = gs_no(j) - 1
            Ftest = gs_no(j) ^ 0.5 * Math.Abs(gs_mean(j)) / (gs_var(j) ^ 0.5)
            coralpha(j) = pt_dist(k, Ftest)
        Next j


        ReDim wilalpha(gs_varnumber - 1)
        ReDim maxvar1var2(gs_varnumber - 1)

        ReDim nn1(gs_varnumber - 1)
        ReDim nn2(gs_varnumber - 1)
        ReDim maxnn1nn2(gs_varnumber - 1)

        ReDim rt1(gs_varnumber - 1)
        ReDim rt2(gs_varnumber - 1)
        ' gs_dtie is resized here, before the loop reads gs_dtie(0) after each stat_setsigrank
        ' call.
        ReDim gs_dtie(gs_varnumber - 1)
        ReDim tie(gs_varnumber - 1)

        ' After stat_setsigrank for column j, the loop reads gs_no, gs_mean and gs_dtie at indices
        ' 0 and 1. It keeps their total count, the tie value, and the smaller of the two gs_mean
        ' values for that column.
        For j = 0 To gs_varnumber - 1
            ret1 = stat_setsigrank(rank, j)
            If ret1 = RET_ERROR Then
                GoTo Err_cmdAuto2_Click
            End If
            nn1(j) = gs_no(0)
            nn2(j) = gs_no(1)
            rt1(j) = gs_mean(0)
            rt2(j) = gs_mean(1)
            maxnn1nn2(j) = gs_no(0) + gs_no(1)
            tie(j) = gs_dtie(0)
            If gs_mean(0) <= gs_mean(1) Then
                maxvar1var2(j) = gs_mean(0)
            Else
                maxvar1var2(j) = gs_mean(1)
            End If

        Next j

        ' stat_primary runs after the rank loop has copied what it needs into local arrays. A
        ' failure stops the whole handler before any grid is built.
        ret = stat_primary()
        If ret = RET_ERROR Then
            GoTo Err_cmdAuto2_Click
        End If

        For j = 0 To gs_varnumber - 1
            ' The smaller gs_mean value is passed to pswil_dist in parentheses, which makes it an
            ' expression rather than a variable, so the array element cannot be changed by the
            ' call.
            wilalpha(j) = pswil_dist(maxnn1nn2(j), (maxvar1var2(j)), tie(j))
        Next j

        g_resgridcaption = "検定結果"

        ' The grid has rows 0 to gs_varnumber and columns 0 to 3. Row 0 is the header, and column
        ' 0 holds gs_varname for each row.
        g_resgridrow = gs_varnumber
        g_resgridcol = 3

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "正規性"
        g_resgriddata(0, 2) = "検定手法"

        If gs_signif = SIDE_1 Then
            g_resgriddata(0, 3) = "片側確率"
        Else
            g_resgriddata(0, 3) = "両側確率"
        End If

        For j = 0 To gs_varnumber - 1
            g_resgriddata(j + 1, 0) = gs_varname(j)

            ' Normality below 0.05 selects the signed-rank probability. Otherwise the paired t
            ' probability is used. Either one is doubled when the significance setting is not
            ' one-sided.
            If sw(j) < 0.05 Then
                g_resgriddata(j + 1, 1) = "なし"
                g_resgriddata(j + 1, 2) = "符号付順位和検定"
                If gs_signif = SIDE_1 Then
                    ' Cells here receive numbers rather than preformatted strings as in
                    ' cmdAuto1_Click. The format string "0.0000" is passed to set_format together
                    ' with the grid bounds.
                    g_resgriddata(j + 1, 3) = wilalpha(j)
                Else
                    g_resgriddata(j + 1, 3) = wilalpha(j) * 2
                End If
            Else
                g_resgriddata(j + 1, 1) = "ありとみなす"
                g_resgriddata(j + 1, 2) = "対応のあるt検定"
                If gs_signif = SIDE_1 Then
                    g_resgriddata(j + 1, 3) = coralpha(j)
                Else
                    g_resgriddata(j + 1, 3) = coralpha(j) * 2
                End If
            End If
        Next j

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 3, g_resgridrow, g_resgridcol, "0.0000")

        Exit Sub
Err_cmdAuto2_Click:
        MsgBox(g_message, 48)


    End Sub
End Class
#Enable Warning BC42105 ' 関数は値をすべてのコード パスに返すとは限りません
#Enable Warning BC42105 ' 関数は値をすべてのコード パスに返すとは限りません
#Enable Warning BC42105 ' 関数は値をすべてのコード パスに返すとは限りません
#Enable Warning BC42105 ' 関数は値をすべてのコード パスに返すとは限りません
#Enable Warning BC42105 ' 関数は値をすべてのコード パスに返すとは限りません
