''' <summary>分析 > 基本統計: each job opened from its menu item on data typed into the grid.</summary>
Public Class BasicStatsTests
    ''' <summary>A one-column sheet for App.TypeSheet: the column named name holds these values, in rows numbered from 1.</summary>
    Private Shared Function Column(name As String, ParamArray values As String()) As String(,)
        ' Because Visual Basic array bounds are upper bounds, the array has values.Length + 1 rows
        ' and two columns. Row 0 is the header row and column 0 holds record numbers, so three
        ' values give a 4 by 2 array. Cell (0, 0) is never assigned and stays Nothing.
        Dim cells(values.Length, 1) As String
        cells(0, 1) = name
        ' Value i lands in row i + 1 with the label CStr(i + 1), so values(0) becomes record "1"
        ' in row 1, just under the header.
        For i = 0 To values.Length - 1
            cells(i + 1, 0) = CStr(i + 1)
            cells(i + 1, 1) = values(i)
        Next
        Return cells
    End Function

    ''' <summary>
    ''' Builds a sheet with several columns. names fills row 0 from column 1 on, and each entry of
    ''' rows is one record whose values are read in the order of names. Every record must hold at
    ''' least names.Length values, because rows(r)(c) is read for each c. Cell (0, 0) stays Nothing,
    ''' as it does in Column.
    ''' </summary>
    Private Shared Function Columns(names As String(), ParamArray rows As String()()) As String(,)
        ' For TwoGroups, 8 records and 2 names give a 9 by 3 array: the header row plus 8 records,
        ' and the label column plus g and y.
        Dim cells(rows.Length, names.Length) As String
        For c = 0 To names.Length - 1
            cells(0, c + 1) = names(c)
        Next
        ' Record r of the argument goes to row r + 1, with its number written into column 0. The
        ' shape therefore matches the Column helper, and a one-name call of Columns gives the same
        ' layout as Column.
        For r = 0 To rows.Length - 1
            cells(r + 1, 0) = CStr(r + 1)
            For c = 0 To names.Length - 1
                cells(r + 1, c + 1) = rows(r)(c)
            Next
        Next
        Return cells
    End Function

    ' groups 1,1,1,1,2,2,2,2 and values 1,2,3,4 | 3,5,7,9
    Private Shared ReadOnly TwoGroups As String(,) = Columns({"g", "y"}, {"1", "1"}, {"1", "2"}, {"1", "3"}, {"1", "4"}, {"2", "3"}, {"2", "5"}, {"2", "7"}, {"2", "9"})

    ''' <summary>
    ''' Each Run hands the whole sequence of clicks to App.Run as one lambda. The assertions follow
    ''' the Run and read what it left behind through App.ResultText. The second Run retypes the
    ''' sheet but reuses the window opened by the first Run's menu click.
    ''' </summary>
    <Fact>
    Public Sub QuantitativeSummaryRejectsAnOutlierByTheSmirnovGrubbsTest()
        App.Run(Sub()
                    App.TypeSheet(Column("x", "1", "2", "3", "4", "5", "6", "7", "8", "9", "30"))
                    ' The menu item comes before any use of g_frmSt_QBase, so the button clicks
                    ' act on the window this item opens.
                    g_frmMDIAnalysis.M_A_S_QBase.PerformClick()
                    g_frmSt_QBase.cmdGSTest.PerformClick()
                End Sub)
        ' The result text is read once and shared by the three checks that follow, so all of them
        ' see the output of the same run.
        Dim text = App.ResultText()
        ' mean 7.5, sd 8.317: T = (30-7.5)/8.317 = 2.705 above T(0.01) = 2.410 for n = 10
        Assert.Contains("T(0.05)=2.176, T(0.01)=2.410", text)
        Assert.Contains("2.705", text)
        ' The T value must be followed by a line break and then the verdict line, which starts
        ' with a full-width space. This pins the exact layout, not just the presence of the
        ' numbers.
        Assert.Contains("T= 2.705" & vbCrLf & "　検定結果 p<0.01　最大値を棄却", text)
        ' two columns, the second picked in the list: the test runs on y (largest 20), not on x
        App.Run(Sub()
                    App.TypeSheet(Columns({"x", "y"}, {"1", "11"}, {"2", "12"}, {"3", "13"}, {"4", "14"}, {"5", "15"}, {"6", "16"}, {"7", "17"}, {"8", "18"}, {"9", "19"}, {"30", "20"}))
                    ' Both columns are chosen and then set and read in. The job now holds x and y,
                    ' and the combo box picks which of them the outlier test runs on.
                    App.ChooseVariables(1, 2)
                    g_frmSt_QBase.cmdSet.PerformClick()
                    g_frmSt_QBase.cmdRead.PerformClick()
                    g_frmSt_QBase.cmbVar.Text = "002-y"
                    g_frmSt_QBase.cmdGSTest.PerformClick()
                End Sub)
        ' The trailing vbCrLf keeps a longer number that starts with 20 from matching. Only a
        ' maximum of exactly 20 passes, which shows that y's largest value was tested rather than
        ' x's 30.
        Assert.Contains("最大値：20" & vbCrLf, App.ResultText())
    End Sub

    <Fact>
    Public Sub OneSampleTTestGivesTAgainstTheStatedMean()
        App.Run(Sub()
                    ' Mean (4+6+5+7+8)/5 = 6. The squared deviations 4, 0, 1, 1 and 4 sum to 10,
                    ' so s = sqrt(10/4) = 1.5811.
                    App.TypeSheet(Column("x", "4", "6", "5", "7", "8"))
                    g_frmMDIAnalysis.M_A_S_Q_Q1.PerformClick()
                    g_frmSt_Q1.txtPop.Text = "5"
                    g_frmSt_Q1.cmdTest.PerformClick()
                End Sub)
        ' mean 6, s = 1.5811, t = (6-5)/(1.5811/sqrt 5) = 1.4142 with 4 df, two-sided p = 0.2302
        Assert.Contains("1.4142", App.ResultText())
        Assert.Contains("0.2302", App.ResultText())
        ' typed summary with neither variance nor standard deviation: no t can be formed
        App.Run(Sub()
                    ' No sheet is typed in this Run. The one-sample window from the first Run is
                    ' switched to typed summary input and filled from its text boxes alone.
                    g_frmSt_Q1.optData3.Checked = True
                    g_frmSt_Q1.txtNo.Text = "10"
                    g_frmSt_Q1.txtMean.Text = "6"
                    g_frmSt_Q1.txtVar.Text = ""
                    g_frmSt_Q1.txtStdev.Text = ""
                    g_frmSt_Q1.cmdTest.PerformClick()
                End Sub)
        ' Assert.Equal on the whole array requires that this error is the only message
        ' App.Messages holds at this point.
        Assert.Equal({"設定データに誤りがあります。"}, App.Messages)
    End Sub

    <Fact>
    Public Sub SignedRankTestGivesTheExactProbability()
        App.Run(Sub()
                    ' With the stated median 0 the differences are the values themselves. Only -1
                    ' falls below zero, and its absolute value is the smallest of the eight.
                    App.TypeSheet(Column("x", "3", "-1", "4", "5", "6", "7", "8", "9"))
                    g_frmMDIAnalysis.M_A_S_Q_Q2.PerformClick()
                    g_frmSt_Q2.txtPop.Text = "0"
                    g_frmSt_Q2.cmdTest.PerformClick()
                End Sub)
        ' ranks 1..8, the one negative has rank 1: R+ = 35, R- = 1, two-sided P = 2*2/256 = 0.0156
        Dim text = App.ResultText()
        Assert.Contains("順位和＋　　　　35", text)
        ' The exact two-sided P counts the sign patterns whose negative rank sum is at most 1.
        ' Those are the empty set and {1}: 2 of the 2^8 = 256 patterns, doubled to 4/256.
        Assert.Contains("両側確率Ｐ　　　0.0156", text)
    End Sub

    <Fact>
    Public Sub TTestComparesTwoGroupsSplitByTheFirstColumn()
        App.Run(Sub()
                    ' TwoGroups puts the grouping codes in column 1 and the values in column 2.
                    ' ChooseVariables(1, 2) then passes the grouping column first.
                    App.TypeSheet(TwoGroups)
                    g_frmMDIAnalysis.M_A_S_Q_Q3.PerformClick()
                    ' ChooseVariables picks sheet columns by number, and cmdSet takes them into
                    ' the job. The test button is pressed only after both steps.
                    App.ChooseVariables(1, 2)
                    g_frmSt_Q3.cmdSet.PerformClick()
                    g_frmSt_Q3.cmdTest.PerformClick()
                End Sub)
        ' means 2.5 and 6, pooled variance (5+20)/6 = 4.1667, t = 3.5/sqrt(4.1667/2) = 2.4249, 6 df
        Assert.Contains("2.4249", App.ResultText())
    End Sub

    <Fact>
    Public Sub WelchTestGivesItsDegreesOfFreedom()
        App.Run(Sub()
                    ' Both groups have four records. With equal sizes the pooled standard error
                    ' sqrt(4.1667*(1/4+1/4)) equals the Welch standard error sqrt(1.6667/4 +
                    ' 6.6667/4) = sqrt(2.0833), which is why this test and the Student test both
                    ' expect 2.4249.
                    App.TypeSheet(TwoGroups)
                    g_frmMDIAnalysis.M_A_S_Q_Q4.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_Q4.cmdSet.PerformClick()
                    g_frmSt_Q4.cmdTest.PerformClick()
                End Sub)
        ' t = 3.5/sqrt(1.6667/4 + 6.6667/4) = 2.4249, df = 2.0833^2/(0.41667^2/3 + 1.6667^2/3) = 4.412
        Assert.Contains("2.4249", App.ResultText())
        ' Only the degrees of freedom separate Welch from the pooled test here. The check "4.41"
        ' matches the leading digits of 4.412.
        Assert.Contains("4.41", App.ResultText())
    End Sub

    <Fact>
    Public Sub RankSumTestGivesTheRankSums()
        App.Run(Sub()
                    ' Group 1 holds the three smallest values, so its ranks are 1, 2 and 3 (sum 6)
                    ' and group 2 takes 4, 5 and 6 (sum 15). No value of group 1 exceeds one of
                    ' group 2, so U = 0.
                    App.TypeSheet(Columns({"g", "y"}, {"1", "1"}, {"1", "2"}, {"1", "3"}, {"2", "4"}, {"2", "5"}, {"2", "6"}))
                    g_frmMDIAnalysis.M_A_S_Q_Q5.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_Q5.cmdSet.PerformClick()
                    g_frmSt_Q5.cmdTest.PerformClick()
                End Sub)
        ' rank sums 6 and 15; U = 0, exact two-sided P = 2/20 = 0.1
        Assert.Contains("15", App.ResultText())
        ' Of the C(6,3) = 20 equally likely rank splits, only the one observed reaches U = 0 in
        ' each direction, which gives 2/20.
        Assert.Contains("0.1", App.ResultText())
        ' 1,5,6 | 2,3,4: the rank-sum button right after the summary ranks the data itself
        App.Run(Sub()
                    ' This Run uses the rank-sum window from the first Run without its menu item.
                    ' cmdPrimary is pressed before cmdRank, and the rank sums are then computed
                    ' from this newly typed sheet.
                    App.TypeSheet(Columns({"g", "y"}, {"1", "1"}, {"1", "5"}, {"1", "6"}, {"2", "2"}, {"2", "3"}, {"2", "4"}))
                    App.ChooseVariables(1, 2)
                    g_frmSt_Q5.cmdSet.PerformClick()
                    g_frmSt_Q5.cmdPrimary.PerformClick()
                    g_frmSt_Q5.cmdRank.PerformClick()
                End Sub)
        ' Group 1 takes ranks 1, 5 and 6, with sum 12. Group 2 takes ranks 2, 3 and 4, with sum 9.
        Assert.Contains("順位和　　　12.0000", App.ResultText())
        Assert.Contains("順位和　　　9.0000", App.ResultText())
    End Sub

    <Fact>
    Public Sub PairedTTestGivesTOfTheDifferences()
        App.Run(Sub()
                    ' The pairs are (1,2), (2,4), (3,3), (4,6) and (5,7). Subtracting x from y in
                    ' each record gives the differences 1, 2, 0, 2 and 2.
                    App.TypeSheet(Columns({"x", "y"}, {"1", "2"}, {"2", "4"}, {"3", "3"}, {"4", "6"}, {"5", "7"}))
                    g_frmMDIAnalysis.M_A_S_Q_Q6.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_Q6.cmdSet.PerformClick()
                    g_frmSt_Q6.cmdTest.PerformClick()
                End Sub)
        ' differences 1,2,0,2,2: mean 1.4, variance 0.8, t = 1.4/sqrt(0.8/5) = 3.5 with 4 df
        Assert.Contains("3.5000", App.ResultText())
    End Sub

    <Fact>
    Public Sub PairedSignedRankTestGivesTheExactProbability()
        App.Run(Sub()
                    ' Every pair has y above x except record 2, whose difference of 1 has the
                    ' smallest absolute value and therefore rank 1.
                    App.TypeSheet(Columns({"x", "y"}, {"1", "4"}, {"2", "1"}, {"3", "7"}, {"4", "9"}, {"5", "11"}, {"6", "13"}, {"7", "15"}, {"8", "17"}))
                    g_frmMDIAnalysis.M_A_S_Q_Q7.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_Q7.cmdSet.PerformClick()
                    g_frmSt_Q7.cmdTest.PerformClick()
                End Sub)
        ' x-y = -3,1,-4,-5,-6,-7,-8,-9: R+ = 1, R- = 35, two-sided P = 4/256 = 0.0156
        Assert.Contains("順位和－    　35", App.ResultText())
        Assert.Contains("両側確率Ｐ　　0.0156", App.ResultText())
    End Sub

    <Fact>
    Public Sub FTestGivesTheVarianceRatio()
        App.Run(Sub()
                    ' The same groups as the t-tests. Group 1's variance is 5/3 and group 2's is
                    ' 20/3, so the larger over the smaller is exactly 4.
                    App.TypeSheet(TwoGroups)
                    g_frmMDIAnalysis.M_A_S_Q_Ftest.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_Ftest.cmdSet.PerformClick()
                    g_frmSt_Ftest.cmdTest.PerformClick()
                End Sub)
        ' variances 1.6667 and 6.6667: F = 4 with 3 and 3 df
        Assert.Contains("4.0000", App.ResultText())
        ' typed counts with the second group's variance and deviation left blank: no F is made
        App.Run(Sub()
                    ' The F-test window from the first Run is switched to typed summary input.
                    ' Only the first group's count and variance and the second group's count are
                    ' filled in before the test is pressed.
                    g_frmSt_Ftest.optData3.Checked = True
                    g_frmSt_Ftest.txtNo1.Text = "10"
                    g_frmSt_Ftest.txtNo2.Text = "10"
                    g_frmSt_Ftest.txtVar1.Text = "4"
                    g_frmSt_Ftest.cmdTest.PerformClick()
                End Sub)
        ' Contains, unlike the Equal used for the one-sample t-test, lets other messages appear in
        ' the list beside this error.
        Assert.Contains("データの設定に誤りがあります。", App.Messages)
    End Sub

    ' groups 1,1,1,1,2,2,2,2 and answers a,a,a,b | a,b,b,b: the table [[3,1],[1,3]]
    Private Shared ReadOnly TwoByTwo As String(,) = Columns({"g", "c"}, {"1", "a"}, {"1", "a"}, {"1", "a"}, {"1", "b"}, {"2", "a"}, {"2", "b"}, {"2", "b"}, {"2", "b"})

    <Fact>
    Public Sub QualitativeSummaryTabulatesTheCounts()
        App.Run(Sub()
                    ' In TwoByTwo, column g gives the row of the table and column c the answer.
                    ' Group 1 has three a and one b, and group 2 one a and three b.
                    App.TypeSheet(TwoByTwo)
                    g_frmMDIAnalysis.M_A_S_CBase.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_CBase.cmdSet.PerformClick()
                    g_frmSt_CBase.cmdCont.PerformClick()
                End Sub)
        ' Cell (0, 0) of the result grid is the count of group 1 with answer a, the 3 of the
        ' table's first row.
        Assert.Equal("3", App.ResultCell(0, 0))
    End Sub

    <Fact>
    Public Sub GoodnessOfFitTestAgainstStatedProportions()
        App.Run(Sub()
                    ' Six a and two b: a total of 8 records with two categories.
                    App.TypeSheet(Column("c", "a", "a", "a", "a", "a", "a", "b", "b"))
                    g_frmMDIAnalysis.M_A_S_C_C1.PerformClick()
                    App.ChooseVariables(1)
                    g_frmSt_C1.cmdSet.PerformClick()
                    ' The proportions are typed as fractions separated by commas. Each 1/2 of 8
                    ' records gives an expected count of 4, so the deviations are 6-4 = 2 and 2-4
                    ' = -2.
                    g_frmSt_C1.txtProb.Text = "1/2,1/2"
                    g_frmSt_C1.cmdTest.PerformClick()
                End Sub)
        ' counts 6 and 2 against 4 and 4, with Yates' correction: chi2 = 2*(2-0.5)^2/4 = 1.125, p = 0.2888
        Assert.Contains("χ2統計値　 1.1250", App.ResultText())
        Assert.Contains("片側確率Ｐ　0.2888", App.ResultText())
    End Sub

    <Fact>
    Public Sub ChiSquareTestOfATwoByTwoTableGivesYatesValueAndResiduals()
        App.Run(Sub()
                    ' Each margin of [[3,1],[1,3]] is 4 and n = 8, so every expected count is
                    ' 4*4/8 = 2.
                    App.TypeSheet(TwoByTwo)
                    g_frmMDIAnalysis.M_A_S_C_C2.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_C2.cmdSet.PerformClick()
                    g_frmSt_C2.cmdTest.PerformClick()
                    g_frmSt_C2.cmdRes.PerformClick()
                    ' adjusted residuals (3-2)/sqrt(2*(1-4/8)*(1-4/8)) = 1.4142
                    Assert.Equal({"残差分析", "1.4142", "-1.4142"}, {g_frmResultGrid.Text, App.ResultCell(0, 0), App.ResultCell(0, 1)})
                    ' the result grid's own グリッド幅: 9 pixels a digit plus 5, 9*10+5 = 95
                    g_frmResultGrid.grdData.Item(0, 0).Selected = True
                    g_frmResultGrid.M_V_Grid.PerformClick()
                    g_frmGridWidth.txtGridWidth.Text = "10"
                    g_frmGridWidth.cmdRefresh.PerformClick()
                    Assert.Equal(95, g_frmResultGrid.grdData.Columns(0).Width)
                    g_frmGridWidth.Close()
                End Sub)
        ' with Yates' correction chi2 = 8*(|9-1|-4)^2/4^4 = 0.5, p = 0.4795
        Assert.Contains("χ2統計値　 0.5000", App.ResultText())
        ' With one degree of freedom, chi2 = 0.5 is a z of sqrt(0.5) = 0.7071, and twice its upper
        ' normal tail is 0.4795.
        Assert.Contains("片側確率Ｐ　0.4795", App.ResultText())
    End Sub

    <Fact>
    Public Sub McNemarTestOfPairedAnswers()
        App.Run(Sub()
                    ' Six records go from 0 to 1 and one from 1 to 0. The concordant records (1,1)
                    ' and (0,0) do not enter the statistic.
                    App.TypeSheet(Columns({"before", "after"}, {"0", "1"}, {"0", "1"}, {"0", "1"}, {"0", "1"}, {"0", "1"}, {"0", "1"}, {"1", "0"}, {"1", "1"}, {"0", "0"}))
                    g_frmMDIAnalysis.M_A_S_C_C3.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_C3.cmdSet.PerformClick()
                    g_frmSt_C3.cmdTest.PerformClick()
                End Sub)
        ' discordant pairs 6 and 1, with the continuity correction: chi2 = (|6-1|-1)^2/7 = 2.2857
        Assert.Contains("χ2統計値　 2.2857", App.ResultText())
    End Sub

    <Fact>
    Public Sub CorrelationCoefficientOfTwoColumns()
        App.Run(Sub()
                    ' The means are 3 and 4. The deviations of x are -2, -1, 0, 1, 2 and those of
                    ' y are -2, 0, 1, 0, 1, which give the sums of products in the comment below.
                    App.TypeSheet(Columns({"x", "y"}, {"1", "2"}, {"2", "4"}, {"3", "5"}, {"4", "4"}, {"5", "5"}))
                    g_frmMDIAnalysis.M_A_S_Correl.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_Correl.cmdSet.PerformClick()
                    g_frmSt_Correl.cmdCorrel.PerformClick()
                End Sub)
        ' Sxy = 6, Sxx = 10, Syy = 6: r = 6/sqrt(60) = 0.7746
        Assert.Contains("相関係数　　　　0.775", App.ResultText())
        ' t = r sqrt(n-2) / sqrt(1-r^2) = 2.1213
        Assert.Contains("ｔ統計値　　　　2.1213", App.ResultText())
        ' a paired t-test on the same two columns works on their one column of differences; the
        ' correlation pressed again afterwards still gives its result
        App.Run(Sub()
                    ' No sheet is typed and no columns are set in this Run. The paired t-test is
                    ' opened from its menu item and run on what the jobs already hold, and then
                    ' the correlation window from the first Run is pressed again.
                    g_frmMDIAnalysis.M_A_S_Q_Q6.PerformClick()
                    g_frmSt_Q6.cmdTest.PerformClick()
                    g_frmSt_Correl.cmdCorrel.PerformClick()
                End Sub)
        Assert.Contains("相関係数　　　　0.775", App.ResultText())
        ' the same for the rank correlation: ranks 1..5 and 1,2.5,4.5,2.5,4.5 give r = 7/sqrt(10*9) = 0.738
        App.Run(Sub()
                    ' Both windows are still open from the previous Runs. Only the buttons are
                    ' pressed: the paired test again, then the rank correlation.
                    g_frmSt_Q6.cmdTest.PerformClick()
                    g_frmSt_Correl.cmdRCorrel.PerformClick()
                End Sub)
        ' In the y ranks, the two 4s share ranks 2 and 3 (2.5 each) and the two 5s share ranks 4
        ' and 5 (4.5 each).
        Assert.Contains("順位相関係数　　0.738", App.ResultText())
    End Sub

    <Fact>
    Public Sub ProportionEstimateFromATypedSample()
        App.Run(Sub()
                    ' The sheet has one value, which this estimate does not use. It works from the
                    ' typed count and ratio alone.
                    App.TypeSheet(Column("x", "1"))
                    g_frmMDIAnalysis.MASE_Ratio.PerformClick()
                    g_frmSt_Est1.txtNo.Text = "100"
                    ' The ratio is typed as the fraction 30/100, which stands for 0.3. The
                    ' standard error is sqrt(0.3*0.7/100) = 0.04583, and 1.96 times that is
                    ' 0.0898.
                    g_frmSt_Est1.txtRatio.Text = "30/100"
                    g_frmSt_Est1.cmdEstRatio.PerformClick()
                End Sub)
        ' 0.3 -+ 1.96*sqrt(0.3*0.7/100) = 0.2102 .. 0.3898
        Assert.Contains("0.2102", App.ResultText())
        Assert.Contains("0.3898", App.ResultText())
        ' a fraction above 1 is refused like a decimal above 1
        App.Run(Sub()
                    ' 40/30 = 1.333, so the fraction lies above 1, and the estimate is refused
                    ' with the range message checked below.
                    g_frmSt_Est1.txtRatio.Text = "40/30"
                    g_frmSt_Est1.cmdEstRatio.PerformClick()
                End Sub)
        Assert.Contains("標本比率は 0 から 1 までです。", App.Messages)
    End Sub

    <Fact>
    Public Sub MeanEstimateGivesTheConfidenceInterval()
        App.Run(Sub()
                    App.TypeSheet(Column("x", "4", "6", "5", "7", "8"))
                    g_frmMDIAnalysis.MASE_Mean.PerformClick()
                    g_frmSt_Est2.cmdEstMean.PerformClick()
                End Sub)
        ' 6 -+ t(4, 0.025) * 1.5811/sqrt 5 = 6 -+ 2.7764*0.7071 = 4.037 .. 7.963
        Assert.Contains("4.03", App.ResultText())
        ' The checks "4.03" and "7.96" match the leading digits of 4.0368 and 7.9632, the ends of
        ' 6 -+ 1.9632.
        Assert.Contains("7.96", App.ResultText())
        ' the variance estimate from a typed count of 40000 has n - 1 = 39999 degrees of freedom
        App.Run(Sub()
                    ' The mean-estimate window is switched to typed input. The count and variance
                    ' text boxes take the place of the sheet for the variance estimate.
                    g_frmSt_Est2.optData2.Checked = True
                    g_frmSt_Est2.txtNo.Text = "40000"
                    g_frmSt_Est2.txtVar.Text = "4"
                    g_frmSt_Est2.cmdEstVar.PerformClick()
                End Sub)
        Assert.Contains("自由度　　　　　　39999", App.ResultText())
    End Sub

    <Fact>
    Public Sub SampleSizeForTestingAMean()
        App.Run(Sub()
                    App.TypeSheet(Column("x", "1"))
                    g_frmMDIAnalysis.M_A_S_Num.PerformClick()
                    g_frmSt_Num.txtTStdev.Text = "1"
                    ' Presumably z values 1.96 for a two-sided 5% test and 0.8416 for 80% power,
                    ' with a standard deviation of 1 and a detectable difference of 0.5, as the
                    ' following comment's formula uses.
                    g_frmSt_Num.txtTMDev.Text = "0.5"
                    g_frmSt_Num.cmdTMean.PerformClick()
                End Sub)
        ' n >= (1.96 + 0.8416)^2 / 0.5^2 = 31.4, shown rounded
        Assert.Contains("必要標本数(n)   31", App.ResultText())
        ' estimating a proportion near 0.5 within 0.05: n >= 1.96^2*0.5*0.5/0.05^2 = 384.15, so 385
        App.Run(Sub()
                    ' Typed into the sample-size window left open from the first Run. 384.15 is
                    ' not a whole number, and the count 385 shown below is the next integer above
                    ' it.
                    g_frmSt_Num.txtERatio.Text = "0.5"
                    g_frmSt_Num.txtEPDev.Text = "0.05"
                    g_frmSt_Num.cmdERatio.PerformClick()
                End Sub)
        Assert.Contains("必要標本数(n)   385", App.ResultText())
    End Sub

    <Fact>
    Public Sub ProbabilityOfATValue()
        App.Run(Sub()
                    App.TypeSheet(Column("x", "1"))
                    g_frmMDIAnalysis.M_A_S_N_Prob.PerformClick()
                    g_frmSt_Dist1.txtT.Text = "2.228"
                    g_frmSt_Dist1.txtDT.Text = "10"
                    g_frmSt_Dist1.cmdTvtop.PerformClick()
                End Sub)
        ' t(10) = 2.228 is the two-sided 5% point of the textbook table
        Assert.Equal(0.05, Val(g_frmSt_Dist1.txtPT2.Text), 3)
    End Sub

    <Fact>
    Public Sub CorrelationIsComparedWithAStatedValue()
        App.Run(Sub()
                    App.TypeSheet(Columns({"x", "y"}, {"1", "2"}, {"2", "4"}, {"3", "5"}, {"4", "4"}, {"5", "5"}))
                    g_frmMDIAnalysis.MAS_RCompare.PerformClick()
                    ' Here the input option is set before the columns are chosen and set, so
                    ' cmdSet takes the two columns as raw data for the correlation.
                    g_frmSt_RCompare.optData2.Checked = True
                    App.ChooseVariables(1, 2)
                    g_frmSt_RCompare.cmdSet.PerformClick()
                    ' With the stated value r0 = 0, atanh(r0) = 0. The z is then atanh(r) alone,
                    ' times sqrt(n - 3).
                    g_frmSt_RCompare.txtR0.Text = "0"
                    g_frmSt_RCompare.cmdCCorrel.PerformClick()
                End Sub)
        ' z = atanh(0.7746) * sqrt(5-3) = 1.0317 * 1.4142 = 1.4591
        Assert.Contains("1.4591", App.ResultText())
    End Sub

    <Fact>
    Public Sub StatisticsMatrixGivesTheCorrelationMatrix()
        App.Run(Sub()
                    App.TypeSheet(Columns({"x", "y"}, {"1", "2"}, {"2", "4"}, {"3", "5"}, {"4", "4"}, {"5", "5"}))
                    g_frmMDIAnalysis.MASU_StatMat.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmStatMat.cmdSet.PerformClick()
                    g_frmStatMat.cmdCorr.PerformClick()
                End Sub)
        ' r = 6/sqrt(10*6) = 0.7746
        Assert.Equal("0.775", App.ResultCell(0, 1))
    End Sub

    <Fact>
    Public Sub StandardizationRescalesToTheGivenMeanAndDeviation()
        App.Run(Sub()
                    App.TypeSheet(Column("x", "4", "6", "5", "7", "8"))
                    g_frmMDIAnalysis.MASU_Standard.PerformClick()
                    App.ChooseVariables(1)
                    g_frmSt_Standard.cmdSet.PerformClick()
                    ' The standard deviation used is the n - 1 one, 1.5811, not the n one, sqrt(2)
                    ' = 1.4142, which would give 35.86 for the first value.
                    g_frmSt_Standard.txtMean.Text = "50"
                    g_frmSt_Standard.txtStdev.Text = "10"
                    g_frmSt_Standard.cmdRun.PerformClick()
                End Sub)
        ' (4-6)/1.5811*10 + 50 = 37.35
        Assert.Equal("37.3509", App.ResultCell(0, 0))
    End Sub

    <Fact>
    Public Sub QuantitativeTestMenuOpensTheChosenTest()
        App.Run(Sub()
                    App.TypeSheet(Column("x", "4", "6", "5", "7", "8"))
                    g_frmMDIAnalysis.M_A_S_Q_Menu.PerformClick()
                    ' The data option is set on the test menu window before cmdQ1. That button
                    ' opens the one-sample window, which then runs as in the one-sample t-test
                    ' above.
                    g_frmSt_Quant.optData2.Checked = True
                    g_frmSt_Quant.cmdQ1.PerformClick()
                    g_frmSt_Q1.txtPop.Text = "5"
                    g_frmSt_Q1.cmdTest.PerformClick()
                End Sub)
        ' The same data and stated mean 5 as the one-sample t-test, so the same t, 1.4142, shows
        ' that the menu reached that test.
        Assert.Contains("1.4142", App.ResultText())
    End Sub

    <Fact>
    Public Sub DensityGraphOfTheNormalDistribution()
        App.Run(Sub()
                    App.TypeSheet(Column("x", "1"))
                    g_frmMDIAnalysis.M_A_S_N_Density.PerformClick()
                    g_frmSt_Density.cmdDisp.PerformClick()
                End Sub)
        ' The density job hands its formula to g_frmFunc, and that window must be visible after
        ' cmdDisp.
        Assert.True(g_frmFunc.Visible)
        ' the first distribution of the list, uniform on (0, 1): density 1/(1-0) between the ends
        Assert.StartsWith("1/((1)-(0))+def(x-(0))+def((1)-x)", g_frmFunc.txtFunc.Text)
    End Sub

    <Fact>
    Public Sub JonckheereTestOfAnIncreasingTrend()
        App.Run(Sub()
                    ' Three groups of three with values rising from group to group. Each of the
                    ' 3*3 pairs between each of the three pairs of groups increases.
                    App.TypeSheet(Columns({"g", "y"}, {"1", "1"}, {"1", "2"}, {"1", "3"}, {"2", "4"}, {"2", "5"}, {"2", "6"}, {"3", "7"}, {"3", "8"}, {"3", "9"}))
                    g_frmMDIAnalysis.MASM_Trend.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmStm_Trend.cmdSet.PerformClick()
                    g_frmStm_Trend.cmdJonck.PerformClick()
                End Sub)
        ' every one of the 27 pairs increases: J = 27, mean (81-27)/4 = 13.5, variance (81*21-243)/72 = 20.25
        Assert.Contains("Ｊ統計値　　27.0000", App.ResultText())
        Assert.Contains("統計量平均　13.5000", App.ResultText())
        Assert.Contains("統計量分散　20.2500", App.ResultText())
        ' 7 8 9 | 10 11 12, run again in the open window: the values are compared as numbers, not as
        ' text, so all 9 pairs increase
        App.Run(Sub()
                    ' This Run uses the trend window left open from the first Run without its menu
                    ' item. Two groups of three give 9 pairs between groups.
                    App.TypeSheet(Columns({"g", "y"}, {"1", "7"}, {"1", "8"}, {"1", "9"}, {"2", "10"}, {"2", "11"}, {"2", "12"}))
                    App.ChooseVariables(1, 2)
                    g_frmStm_Trend.cmdSet.PerformClick()
                    g_frmStm_Trend.cmdJonck.PerformClick()
                End Sub)
        ' Compared as text, "10", "11" and "12" would sort before "7", "8" and "9", and J would be
        ' 0 instead of 9.
        Assert.Contains("Ｊ統計値　　9.0000", App.ResultText())
        ' the regression test on two points leaves no residual degrees of freedom
        App.Run(Sub()
                    ' Two records: a line through two points fits exactly and leaves n - 2 = 0
                    ' residual degrees of freedom.
                    App.TypeSheet(Columns({"g", "y"}, {"1", "1"}, {"2", "3"}))
                    App.ChooseVariables(1, 2)
                    g_frmStm_Trend.cmdSet.PerformClick()
                    g_frmStm_Trend.cmdReg.PerformClick()
                End Sub)
        Assert.Contains("データ数が少なすぎます。", App.Messages)
    End Sub

    <Fact>
    Public Sub MantelHaenszelOddsRatioOverStrata()
        Dim rows As New List(Of String())
        ' Both strata get the same six records, so each stratum's table is [[2,1],[1,2]] with n =
        ' 6.
        For Each stratum In {"1", "2"}
            For Each cell In {"1,1", "1,1", "1,2", "2,1", "2,2", "2,2"}
                ' Each cell string "r,c" is split at the comma into the row and column codes of
                ' one record, and the stratum code goes in front.
                rows.Add({stratum, cell.Split(","c)(0), cell.Split(","c)(1)})
            Next
        Next
        App.Run(Sub()
                    App.TypeSheet(Columns({"s", "r", "c"}, rows.ToArray()))
                    g_frmMDIAnalysis.MASM_Mantel.PerformClick()
                    App.ChooseVariables(1, 2, 3)
                    g_frmSt_Mantel.cmdSet.PerformClick()
                    g_frmSt_Mantel.btnM_H.PerformClick()
                End Sub)
        ' two strata of [[2,1],[1,2]]: OR = (2*2/6 + 2*2/6) / (1/6 + 1/6) = 4
        Assert.Contains("4.0000", App.ResultText())
        ' the odds ratio test of r by c alone, [[4,2],[2,4]]: chi = sqrt(11)*(16-4)/sqrt(6^4) = 1.1055,
        ' two-sided p = 2*0.13447 = 0.2689
        App.Run(Sub()
                    ' Only columns r and c are chosen, so the strata are pooled. Each of the two
                    ' strata adds [[2,1],[1,2]], and the sum is [[4,2],[2,4]] with n = 12 and
                    ' every margin 6.
                    App.ChooseVariables(2, 3)
                    g_frmSt_Mantel.cmdSet.PerformClick()
                    g_frmSt_Mantel.cmdOdds.PerformClick()
                End Sub)
        ' Cell (0, 1) holds the two-sided p. Twice the upper normal tail at z = 1.1055 gives
        ' 0.2689.
        Assert.Equal("0.2689", App.ResultCell(0, 1))
        ' two strata typed as tables [[300,100],[100,300]], each margin 400: OR = 9
        App.Run(Sub()
                    App.TypeSheet(Columns({"a1", "b1", "a2", "b2"}, {"300", "100", "300", "100"}, {"100", "300", "100", "300"}))
                    ' The option for typed tables is set before cmdSet. The four columns are then
                    ' read as two 2 by 2 tables of counts, a1 and b1 for the first stratum and a2
                    ' and b2 for the second.
                    g_frmSt_Mantel.optData2.Checked = True
                    App.ChooseVariables(1, 2, 3, 4)
                    g_frmSt_Mantel.cmdSet.PerformClick()
                    g_frmSt_Mantel.btnM_H.PerformClick()
                End Sub)
        ' Each stratum has ad = 90000, bc = 10000 and n = 800. OR = (2*90000/800)/(2*10000/800) =
        ' 9, the same as each stratum's own odds ratio.
        Assert.Contains("9.0000", App.ResultText())
    End Sub

    <Fact>
    Public Sub RocCurveComparisonGivesTheArea()
        App.Run(Sub()
                    ' Records with d = 1 have x = 5, 6, 4 and records with d = 0 have x = 1, 2, 5.
                    ' Comparing each of the three with each of the other three gives 9 pairs.
                    App.TypeSheet(Columns({"d", "x"}, {"1", "5"}, {"1", "6"}, {"1", "4"}, {"0", "1"}, {"0", "2"}, {"0", "5"}))
                    g_frmMDIAnalysis.MASM_ROC.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmM_ROC.cmdSet.PerformClick()
                    ' cmdReset is pressed before the combo box is set. Its first entry is then
                    ' chosen as the curve's data before the ROC and comparison buttons.
                    g_frmM_ROC.cmdReset.PerformClick()
                    g_frmM_ROC.cmbYData.SelectedIndex = 0
                    g_frmM_ROC.cmdROC.PerformClick()
                    g_frmM_ROC.cmdCompare.PerformClick()
                End Sub)
        ' No message may mention ROC, so the comparison runs without a complaint about the curve.
        Assert.DoesNotContain(App.Messages, Function(m) m.Contains("ROC"))
        Assert.True(g_frmResultGraph.Visible)
        ' the stepped curve gives the area of the 7 ordered pairs of the 9, the tie counting 0: AUC = 7/9
        Assert.Equal("0.778", App.ResultCell(0, 0))
    End Sub

    <Fact>
    Public Sub IncidenceRateFromCountAndTime()
        App.Run(Sub()
                    ' One column holds the count 5 in record 1 and the time 100 in record 2.
                    App.TypeSheet(Columns({"a"}, {"5"}, {"100"}))
                    g_frmMDIAnalysis.MASM_ARate.PerformClick()
                    App.ChooseVariables(1)
                    g_frmM_ARate.cmdSet.PerformClick()
                    g_frmM_ARate.cmdTest1.PerformClick()
                End Sub)
        ' 5 cases in 100: 5%; exact lower bound chi2(10, 0.975)/2/100 = 1.6235%
        Assert.Equal("5.0000", App.ResultCell(2, 0))
        ' The lower bound of 1.6235% is half the 2.5% point of chi2 with 2*5 = 10 degrees of
        ' freedom, 3.247, divided by 100.
        Assert.Equal("1.6235", App.ResultCell(5, 0))
        ' against a reference rate of 10% the Poisson mean is 10, above the 5 seen: the two-sided mid-p
        ' is twice the lower tail, P(X <= 4) + P(X = 5) / 2 = 0.0293 + 0.0189, giving 0.0963 (not 1.9037)
        App.Run(Sub()
                    ' The reference rate is typed into the window left open by the first Run.
                    ' Times the time of 100, it gives the expected count of 10.
                    g_frmM_ARate.txtARate0.Text = "0.1"
                    g_frmM_ARate.cmdTest1.PerformClick()
                End Sub)
        Assert.Equal("0.0963", App.ResultCell(4, 0))
    End Sub

    <Fact>
    Public Sub SeasonalVariationByRogersMethod()
        App.Run(Sub()
                    ' Twelve monthly counts, all 10 except the third, which is 20. The total is
                    ' 130.
                    App.TypeSheet(Column("n", "10", "10", "20", "10", "10", "10", "10", "10", "10", "10", "10", "10"))
                    g_frmMDIAnalysis.MASM_Etc.PerformClick()
                    App.ChooseVariables(1)
                    g_frmM_Etc.cmdSet.PerformClick()
                    g_frmM_Etc.cmdRogers.PerformClick()
                End Sub)
        ' the 10 extra cases in March: (10*sin(pi/2))^2 * 2 / 130 = 1.5385, p = exp(-1.5385/2) = 0.4634
        Assert.Contains("χ2 値：1.5385", App.ResultText())
        Assert.Contains("片側確率：0.4634", App.ResultText())
    End Sub

    <Fact>
    Public Sub PropensityScoreMatchingPairsTheNearestScores()
        App.Run(Sub()
                    ' Group 1 has scores 0.1, 0.5 and 0.9 in records 1 to 3, and group 2 has 0.12,
                    ' 0.55 and 0.8 in records 4 to 6.
                    App.TypeSheet(Columns({"g", "s"}, {"1", "0.1"}, {"1", "0.5"}, {"1", "0.9"}, {"2", "0.12"}, {"2", "0.55"}, {"2", "0.8"}))
                    g_frmMDIAnalysis.MASU_SMatch.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSMatch.cmdSet.PerformClick()
                    g_frmSMatch.cmdMatch.PerformClick()
                End Sub)
        ' record 1 (0.1) pairs with record 4 (0.12), record 2 (0.5) with record 5 (0.55)
        Assert.Equal("4", App.ResultCell(0, 1))
        ' Column 4 holds the score difference of the pair, group 1's score minus its partner's:
        ' 0.1 - 0.12 = -0.020, shown to three decimals.
        Assert.Equal("-0.020", App.ResultCell(0, 4))
        Assert.Equal("5", App.ResultCell(1, 1))
    End Sub

    <Fact>
    Public Sub FreeAnswersAreCounted()
        App.Run(Sub()
                    ' The third answer contains both words, so it counts once for each search
                    ' term.
                    App.TypeSheet(Column("a", "りんご", "みかん", "りんごとみかん"))
                    g_frmMDIAnalysis.MASF_FreeAns.PerformClick()
                    App.ChooseVariables(1)
                    g_frmFreeAns.cmdSet.PerformClick()
                    g_frmFreeAns.rdbData2.Checked = True
                    ' The two terms are separated by a vertical bar, and each term gets its own
                    ' result row, with りんご in row 0 and みかん in row 1.
                    g_frmFreeAns.txtSearch.Text = "りんご|みかん"
                    g_frmFreeAns.cmdStat.PerformClick()
                End Sub)
        ' りんご stands in answers 1 and 3, みかん in 2 and 3
        Assert.Equal("2", App.ResultCell(0, 0))
        Assert.Equal("2", App.ResultCell(1, 0))
    End Sub

    <Fact>
    Public Sub NonlinearRegressionFitsTheModel()
        App.Run(Sub()
                    App.TypeSheet(Columns({"x", "y"}, {"1", "2.7183"}, {"2", "7.3891"}, {"3", "20.0855"}, {"4", "54.5982"}, {"5", "148.4132"}))
                    g_frmMDIAnalysis.MAS_NLinear.PerformClick()
                    ' ChooseVariables(2, 1) passes y before x. The fit uses the first-chosen
                    ' column as the response.
                    App.ChooseVariables(2, 1)
                    g_frmSt_NLinear.cmdSet.PerformClick()
                    g_frmSt_NLinear.cmdReg.PerformClick()
                End Sub)
        ' the first model, a line, with y chosen first: slope = Sxy/Sxx = 338.5989/10 = 33.85989,
        ' intercept 46.64086 - 3*33.85989 = -54.93881
        Assert.StartsWith("(33.85989)*x+(-54.93881", g_frmSt_NLinear.txtResult.Text)
        ' a polynomial of degree 10, the highest allowed: the a10 term keeps its own coefficient
        App.Run(Sub()
                    ' Eleven points x = i/5 for i = -5 to 5, from -1 to 1 in steps of 0.2, with y
                    ' = x^2. Eleven points are the fewest that fix a polynomial of degree 10.
                    App.TypeSheet(Columns({"x", "y"}, Enumerable.Range(-5, 11).Select(Function(i) {CStr(i / 5), CStr(i * i / 25)}).ToArray()))
                    App.ChooseVariables(2, 1)
                    g_frmSt_NLinear.cmdSet.PerformClick()
                    ' Index 1 picks the second model in the list, and txtDim sets its degree to
                    ' 10.
                    g_frmSt_NLinear.cmbModel.SelectedIndex = 1
                    g_frmSt_NLinear.txtDim.Text = "10"
                    g_frmSt_NLinear.cmdReg.PerformClick()
                End Sub)
        Assert.DoesNotContain(")0*x^10", g_frmSt_NLinear.txtResult.Text)
        ' The formula text must end with the x^10 term, so that term is written with its
        ' coefficient and is the last term of the result.
        Assert.EndsWith(")*x^10", g_frmSt_NLinear.txtResult.Text)
    End Sub

    <Fact>
    Public Sub SummaryGraphIsDrawn()
        ' types the sheet, chooses the columns and draws the graph (of the kind given, or the first)
        Dim draw = Sub(sheet As String(,), columns As Integer(), kind As String)
                       App.TypeSheet(sheet)
                       g_frmMDIAnalysis.MASG_SGraph2D.PerformClick()
                       App.ChooseVariables(columns)
                       g_frmSt_Graph.cmdSet.PerformClick()
                       If kind IsNot Nothing Then g_frmSt_Graph.cmbGraph.Text = kind
                       g_frmSt_Graph.cmdGraph.PerformClick()
                   End Sub
        App.Run(Sub() draw(Columns({"x", "y"}, {"1", "2"}, {"2", "4"}, {"3", "5"}), {1, 2}, Nothing))
        ' The prompt to save the edited grid is the only message allowed. Any error message from
        ' the graph job would fail Assert.All.
        Assert.All(App.Messages, Sub(m) Assert.Equal("編集中のグリッドデータを保存しますか？", m))
        ' record 3 of x, y drawn at (3, 5)
        Assert.Equal({"x", "y", "3", "5"}, {CStr(g_resgraphdata(0, 1)), CStr(g_resgraphdata(0, 2)), CStr(g_resgraphdata(3, 1)), CStr(g_resgraphdata(3, 2))})
        ' a bar graph on a log axis: the 0 has no logarithm, its bar is left out and the other two are drawn
        App.Run(Sub()
                    ' Records 10, 0 and 100. The log-axis item is pressed after the bar graph is
                    ' drawn, and the graph window must then be redrawn without a message about the
                    ' 0.
                    draw(Columns({"x"}, {"10"}, {"0"}, {"100"}), {1}, "棒グラフ")
                    g_frmResultGraph.M_S_Log.PerformClick()
                End Sub)
        Assert.All(App.Messages, Sub(m) Assert.Equal("編集中のグリッドデータを保存しますか？", m))
        ' a line graph on a log axis whose first value is 0: that point is left out and the other two are drawn
        App.Run(Sub()
                    ' Here the 0 is the first point. A line graph starts at that point, so leaving
                    ' it out means drawing from the second point on.
                    draw(Columns({"x"}, {"0"}, {"10"}, {"100"}), {1}, "折れ線グラフ")
                    g_frmResultGraph.M_S_Log.PerformClick()
                End Sub)
        Assert.All(App.Messages, Sub(m) Assert.Equal("編集中のグリッドデータを保存しますか？", m))
        ' an error line graph whose second error is blank (欠損値除去なし): that point gets no error
        ' bar and the rest is drawn
        App.Run(Sub()
                    App.TypeSheet(Columns({"y", "e"}, {"2", "1"}, {"4", ""}, {"5", "1"}))
                    g_frmMDIAnalysis.MASG_SGraph2D.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_Graph.cmdSet.PerformClick()
                    ' The option that keeps missing values is set before the graph type is chosen.
                    ' The record with a blank error therefore stays in the data instead of being
                    ' dropped.
                    g_frmSt_Graph.optDel1.Checked = True
                    g_frmSt_Graph.cmbGraph.Text = "誤差付き折れ線グラフ"
                    g_frmSt_Graph.cmdGraph.PerformClick()
                End Sub)
        Assert.All(App.Messages, Sub(m) Assert.Equal("編集中のグリッドデータを保存しますか？", m))
        ' Row 2 of the graph data is the second record, and column 2 is its error. The blank is
        ' kept as an empty string.
        Assert.Equal("", CStr(g_resgraphdata(2, 2)))
    End Sub

    <Fact>
    Public Sub ThreeDimensionalGraphIsDrawn()
        App.Run(Sub()
                    App.TypeSheet(Columns({"x", "y", "z"}, {"1", "2", "3"}, {"2", "4", "1"}, {"3", "5", "2"}))
                    g_frmMDIAnalysis.MASG_SGraph3D.PerformClick()
                    App.ChooseVariables(1, 2, 3)
                    g_frmGraph3D.cmdSet.PerformClick()
                    g_frmGraph3D.cmdGraph.PerformClick()
                    ' Refresh makes the picture box paint at once, before the data menu item is
                    ' clicked.
                    g_frmView3D.pctGraph.Refresh()
                    g_frmView3D.M_E_Data.PerformClick()
                End Sub)
        Assert.All(App.Messages, Sub(m) Assert.Equal("編集中のグリッドデータを保存しますか？", m))
        ' a bar graph (type 4) of the three columns: record 2 is (2, 4, 1)
        Assert.Equal({4.0, 2, 4, 1}, {g_3Dgraphtype, CDbl(g_3Dgraphdata(2, 1)), CDbl(g_3Dgraphdata(2, 2)), CDbl(g_3Dgraphdata(2, 3))})
        ' 3 records x 3 variables = 9 bars of 6 faces; bars run down each column, so y of record 2
        ' is bar 1*3+1 = 4 and its top face is face 4*6+1 = 25: corner (1+0.2, 1+0.2, 4)
        Assert.Equal(54, g_frmResultGrid.grdData.RowCount)
        ' Columns 2, 3 and 4 of grid row 25 are that face's corner. x and y are offset by 0.2 from
        ' record and variable index 1, and z is the bar height 4.
        Assert.Equal({"1.2", "1.2", "4"}, {App.ResultCell(25, 2), App.ResultCell(25, 3), App.ResultCell(25, 4)})
    End Sub

    <Fact>
    Public Sub ScatterPlotWithAFunction()
        App.Run(Sub()
                    App.TypeSheet(Columns({"x", "y"}, {"1", "2"}, {"2", "4"}, {"3", "5"}))
                    g_frmMDIAnalysis.MASG_ScatFunc.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmScatFunc.cmdSet.PerformClick()
                    ' The function is typed as text. It reaches the result graph unchanged as
                    ' graph_sfunc(0), beside the point data.
                    g_frmScatFunc.txtFunc.Text = "2*x"
                    g_frmScatFunc.cmdGraph.PerformClick()
                End Sub)
        Assert.All(App.Messages, Sub(m) Assert.Equal("編集中のグリッドデータを保存しますか？", m))
        ' the pair x, y (record 3 at (3, 5)) and the curve 2*x handed to the result graph
        Assert.Equal({"3", "5", "2*x"}, {CStr(g_resgraphdata(3, 1)), CStr(g_resgraphdata(3, 2)), g_frmResultGraph.graph_sfunc(0)})
    End Sub

    <Fact>
    Public Sub DistributionFitGivesTheSampleStatistics()
        ' types the column x and sets it as the job's variable
        Dim load = Sub(values As String())
                       ' Column puts the values under header x, so the job reads its variable from
                       ' column 1.
                       App.TypeSheet(Column("x", values))
                       g_frmMDIAnalysis.MASU_DistFit.PerformClick()
                       App.ChooseVariables(1)
                       g_frmDistFit.cmdSet.PerformClick()
                   End Sub
        App.Run(Sub()
                    load({"4", "6", "5", "7", "8"})
                    g_frmDistFit.cmdStat.PerformClick()
                End Sub)
        ' mean 6, variance over n 10/5 = 2
        Assert.Equal("6.000", App.ResultCell(2, 0))
        ' The variance is taken over n, so 10/5 = 2, not the 10/4 = 2.5 of the n - 1 form.
        Assert.Equal("2.000", App.ResultCell(3, 0))
        ' the log-normal estimate: ln x = 0, 2.3026, 4.6052: m = 2.3026, s = sqrt(2 * 2.3026^2 / 3) = 1.8800
        App.Run(Sub()
                    load({"1", "10", "100"})
                    ' The distribution is chosen by its combo box text before the estimate button.
                    ' The two text boxes then hold the log-normal's m and s.
                    g_frmDistFit.cmbSample.Text = "対数正規分布"
                    g_frmDistFit.BtnLHE.PerformClick()
                End Sub)
        Assert.Equal(2.3026, Double.Parse(g_frmDistFit.txtParam1.Text), 3)
        Assert.Equal(1.88, Double.Parse(g_frmDistFit.txtParam2.Text), 3)
    End Sub

    <Fact>
    Public Sub LogLikelihoodEstimates()
        App.Run(Sub()
                    App.TypeSheet(Column("x", "4", "6", "5", "7", "8"))
                    g_frmMDIAnalysis.MASU_MLGraph.PerformClick()
                    App.ChooseVariables(1)
                    g_frmMLGraph.cmdSet.PerformClick()
                    ' The data count is typed as 5, matching the five values of the sheet.
                    g_frmMLGraph.txtDataNo.Text = "5"
                    g_frmMLGraph.cmdEst.PerformClick()
                End Sub)
        ' maximum likelihood for the normal: mean 6, sd sqrt(10/5) = 1.4142, se of the mean sqrt(2/5) = 0.6325
        Assert.Equal("6.0000", App.ResultCell(0, 0))
        Assert.Equal("0.6325", App.ResultCell(0, 1))
        ' Cell (0, 1) is the standard error of the mean, sqrt(2/5) = 0.6325. Cell (1, 0) is the
        ' second parameter, the deviation sqrt(2) = 1.4142. Both use the n divisor of the maximum
        ' likelihood fit.
        Assert.Equal("1.4142", App.ResultCell(1, 0))
    End Sub

    <Fact>
    Public Sub McmcRandomNumbers()
        App.Run(Sub()
                    App.TypeSheet(Column("x", "1"))
                    g_frmMDIAnalysis.MASU_MCMC.PerformClick()
                    ' No data is set. The density shown first in the job's list is drawn and its
                    ' statistics taken as they stand.
                    g_frmMCMC.cmdDisp.PerformClick()
                    g_frmMCMC.cmdStat.PerformClick()
                End Sub)
        ' the first density, 1/6*exp(-|x|/3), is Laplace with b = 3: mean 0, variance 2*3^2 = 18
        Assert.Equal("0.000", App.ResultCell(2, 0))
        Assert.Equal("18.000", App.ResultCell(3, 0))
        ' The standard deviation is sqrt(18) = 4.243, to three decimals.
        Assert.Equal("4.243", App.ResultCell(4, 0))
        ' a chain of 40 draws written to the grid
        Dim draws(39) As String
        App.Run(Sub()
                    ' Forty zeros give the sheet 40 records. The output button writes its 40 draws
                    ' into column 1 over them, and this Run then reads them back.
                    App.TypeSheet(Column("x", Enumerable.Repeat("0", 40).ToArray()))
                    g_frmMDIAnalysis.MASU_MCMC.PerformClick()
                    g_frmMCMC.cmbVar.Text = "002-x"
                    g_frmMCMC.txtNo.Text = "40"
                    g_frmMCMC.cmdOutput.PerformClick()
                    For r = 1 To 40
                        ' The draws are copied inside the Run into the array captured by the
                        ' lambda, so the assertions after the Run can use them.
                        draws(r - 1) = CStr(g_grid(g_currentpage, r, 1))
                    Next
                End Sub)
        ' Metropolis keeps the current point on a rejection, so some draw equals the one before it.
        Assert.True(draws.Distinct().Count() > 10)
        Assert.Contains(Enumerable.Range(1, 39), Function(r) draws(r) = draws(r - 1))
    End Sub

    <Fact>
    Public Sub TwoGroupTestWithOneVariableChosenSaysToChooseTwo()
        App.Run(Sub()
                    App.TypeSheet(TwoGroups)
                    g_frmMDIAnalysis.M_A_S_Q_Q3.PerformClick()
                    ' Only column 2 is chosen. The group column is missing, and the test refuses
                    ' with the message checked below.
                    App.ChooseVariables(2)
                    g_frmSt_Q3.cmdSet.PerformClick()
                    g_frmSt_Q3.cmdTest.PerformClick()
                End Sub)
        Assert.Contains("変数を２つ以上選択して下さい。", App.Messages)
    End Sub

    <Fact>
    Public Sub RegressionOfGroupDataShowsPredictionsAndResiduals()
        App.Run(Sub()
                    ' Here y is in column 1 and x in column 2. With the same pairs as the
                    ' correlation tests, Sxy = 6 and Sxx = 10.
                    App.TypeSheet(Columns({"y", "x"}, {"2", "1"}, {"4", "2"}, {"5", "3"}, {"4", "4"}, {"5", "5"}))
                    g_frmMDIAnalysis.M_A_S_Correl.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmSt_Correl.cmdSet.PerformClick()
                    g_frmSt_Correl.cmdZan.PerformClick()
                End Sub)
        ' y on x: slope 6/10 = 0.6, intercept 4 - 0.6*3 = 2.2; row 1: 2.2 + 0.6 = 2.8, residual 2 - 2.8 = -0.8
        Assert.Equal("2.800", App.ResultCell(0, 1))
        ' Cell (0, 1) is record 1's prediction and cell (0, 2) its residual, both to three
        ' decimals.
        Assert.Equal("-0.800", App.ResultCell(0, 2))
    End Sub
End Class
