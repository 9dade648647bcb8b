''' <summary>
''' 分析 > 多変量解析他: each job opened from its menu item, fed data typed into the grid, run by its
''' buttons, and one shown figure checked against a value worked out by hand.
''' </summary>
Public Class MultivariateTests
    ''' <summary>Opens a job from its menu item on a new sheet, chooses the columns and presses the buttons.</summary>
    Private Shared Sub RunJob(cells As String(,), menu As Func(Of ToolStripItem), form As Func(Of Form), cols As Integer(), ParamArray buttons As String())
        App.Run(Sub()
                    App.TypeSheet(cells)
                    menu().PerformClick()
                    If cols IsNot Nothing Then
                        App.ChooseVariables(cols)
                        App.Press(form(), "cmdSet")
                    End If
                    App.Press(form(), buttons)
                End Sub)
    End Sub

    Private Shared Function Num(rowName As String, col As Integer) As Double
        Return CDbl(App.ResultCell(rowName, col))
    End Function

    ' y = 3,4,8,9,13 on x1 = 1..5, x2 = 2,1,4,3,5: the normal equations give b1 = 11/6, b2 = 5/6,
    ' a = 7.4 - 3*11/6 - 3*5/6 = -0.6.
    Private Shared ReadOnly RegData As String(,) = {{"", "y", "x1", "x2"}, {"1", "3", "1", "2"}, {"2", "4", "2", "1"}, {"3", "8", "3", "4"}, {"4", "9", "4", "3"}, {"5", "13", "5", "5"}}

    <Fact>
    Public Sub MultipleRegressionGivesTheCoefficientsOfTheNormalEquations()
        Dim reg = Sub(cols As Integer(), button As String) RunJob(RegData, Function() g_frmMDIAnalysis.MAMR_Reg, Function() g_frmStm_Reg, cols, button)
        reg({1, 2, 3}, "cmdReg")
        Assert.Equal("1.8333", App.ResultCell(0, 0))
        Assert.Equal("0.8333", App.ResultCell(1, 0))
        Assert.Equal("-0.6000", App.ResultCell("切片", 0))
        ' 残差: residuals 0.1, 0.1, -7/30, -7/30, 8/30 leave 0.2 on 5 - 3 = 2 degrees of freedom, so
        ' the last standardized residual is (8/30) / sqrt(0.1) = 0.843.
        App.Run(Sub() App.Press(g_frmStm_Reg, "cmdZan"))
        Assert.Equal("0.843", App.ResultCell("5", 3))
        ' 先頭列で群分け: group B, y = 10,9,6,4 on x = 1..4, gives b = -10.5/5 = -2.1 and
        ' a = 7.25 + 2.1*2.5 = 12.5, so the estimation record @5 of B (x = 5, no y) is predicted 2.
        Dim grouped = App.Table(",g,y,x", "1,A,3,1", "2,A,5,2", "3,A,8,3", "4,A,9,4", "5,B,10,1", "6,B,9,2", "7,B,6,3", "8,B,4,4", "@5,B,,5")
        App.Run(Sub() App.TypeSheet(grouped))
        App.Run(Sub()
                    DirectCast(App.Member(g_frmStm_Reg, "rdbData1"), RadioButton).Checked = True
                    App.ChooseVariables(1, 2, 3)
                    App.Press(g_frmStm_Reg, "cmdSet", "cmdZan")
                End Sub)
        Assert.Equal("2.000", App.ResultCell("@5", 2))
        ' 選択 (stepwise selection) enters a predictor below the entry probability.
        ' y on x2 alone: Sxy = 23, Sxx = 10, so b = 2.3, SSR = 52.9 and SSE = 65.2 - 52.9 = 12.3 on
        ' 5 - 2 = 3 df; F = 52.9 / 4.1 = 12.90 on (1, 3) has p = 0.037 < 0.05, so x2 enters.
        reg({1, 3}, "cmdSelect")
        Assert.DoesNotContain("重回帰分析の計算に問題があります。(select_regvar)", App.Messages)
        Assert.Equal("2.3000", App.ResultCell("x2", 0))
    End Sub

    <Fact>
    Public Sub RegressionWithOneVariableAsksForTwo()
        RunJob(RegData, Function() g_frmMDIAnalysis.MAMR_Reg, Function() g_frmStm_Reg, {1}, "cmdReg")
        Assert.Contains("変数を２つ以上選んで下さい。", App.Messages)
    End Sub

    <Fact>
    Public Sub RidgeRegressionAtZeroPenaltyGivesTheLeastSquaresFit()
        RunJob(RegData, Function() g_frmMDIAnalysis.MAMR_RidgeReg, Function() g_frmRidgeReg, {1, 2, 3}, "cmdReg")
        Assert.Equal(1.8333, Num("x1", 0), 4)
        Assert.Equal(-0.6, Num("切片", 0), 4)
    End Sub

    <Fact>
    Public Sub TobitRegressionWithoutCensoredDataGivesLeastSquaresAndTheMlSigma()
        ' y = 2,1,5,3,6,5 on x = 1..6, nothing at the floor 0: b = 14/17.5 = 0.8, a = 0.8667,
        ' sigma = sqrt(RSS/n) = sqrt(8.1333/6) = 1.1643.
        Dim cells = New String(,) {{"", "y", "x"}, {"1", "2", "1"}, {"2", "1", "2"}, {"3", "5", "3"}, {"4", "3", "4"}, {"5", "6", "5"}, {"6", "5", "6"}}
        RunJob(cells, Function() g_frmMDIAnalysis.ToolStripMenuItem1, Function() g_frmTorbitReg, {1, 2}, "cmdTReg")
        Assert.Equal(0.8, Num("x", 0), 4)
        Assert.Equal(0.8667, Num("切片", 0), 4)
        Assert.Equal(1.1643, Num("σ", 0), 3)
        ' y = 0,0,1,3,3,6,8,9 on x = 1..8, two at the floor and the top ones many sigmas above it. Least
        ' squares: intercept -2.5714 with t = -3.7612 on 6 df, two-sided p = 0.0094. The Tobit
        ' likelihood (maximised by Newton's method in python) peaks at b = 1.6717, a = -4.2065,
        ' sigma = 0.5604.
        cells = New String(,) {{"", "y", "x"}, {"1", "0", "1"}, {"2", "0", "2"}, {"3", "1", "3"}, {"4", "3", "4"}, {"5", "3", "5"}, {"6", "6", "6"}, {"7", "8", "7"}, {"8", "9", "8"}}
        RunJob(cells, Function() g_frmMDIAnalysis.ToolStripMenuItem1, Function() g_frmTorbitReg, {1, 2}, "cmdReg")
        Assert.Equal("0.0094", App.ResultCell("切片", 4))
        App.Run(Sub() App.Press(g_frmTorbitReg, "cmdTReg"))
        Assert.Equal(1.6717, Num("x", 0), 4)
        Assert.Equal(-4.2065, Num("切片", 0), 4)
        Assert.Equal(0.5604, Num("σ", 0), 4)
    End Sub

    <Fact>
    Public Sub BinaryLogisticRegressionGivesTheLogOddsRatio()
        ' x = 0: one 1 in four; x = 1: three in four. Slope ln 9 = 2.1972, intercept ln(1/3).
        Dim cells = New String(,) {{"", "y", "x"}, {"1", "0", "0"}, {"2", "0", "0"}, {"3", "0", "0"}, {"4", "1", "0"}, {"5", "0", "1"}, {"6", "1", "1"}, {"7", "1", "1"}, {"8", "1", "1"}}
        RunJob(cells, Function() g_frmMDIAnalysis.MAMD_Logistic, Function() g_frmLogistic, {1, 2}, "cmdReset", "cmdReg")
        Assert.Equal(2.1972, Num("x", 0), 3)
        Assert.Equal(-1.0986, Num("切片", 0), 3)
        Assert.Equal(9.0, Num("x", 6), 3)
    End Sub

    <Fact>
    Public Sub PrincipalComponentsOfTwoVariablesCorrelatedAt08()
        Dim cells = New String(,) {{"", "x", "y"}, {"1", "1", "2"}, {"2", "2", "1"}, {"3", "3", "4"}, {"4", "4", "3"}, {"5", "5", "5"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAMG_PComp.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmStm_PComp.cmdSet.PerformClick()
                    g_frmStm_PComp.optModel2.Checked = True
                    g_frmStm_PComp.cmdPComp.PerformClick()
                End Sub)
        Assert.Equal(1.8, Num("固有値", 0), 3)
        Assert.Equal(0.2, Num("固有値", 1), 3)
        Assert.Equal(0.9, Num("寄与率", 0), 3)
    End Sub

    ' Five points a(0,0) b(0,1) c(5,5) d(5,6) e(10,0).
    Private Shared ReadOnly Points As String(,) = {{"", "x", "y"}, {"a", "0", "0"}, {"b", "0", "1"}, {"c", "5", "5"}, {"d", "5", "6"}, {"e", "10", "0"}}

    <Fact>
    Public Sub ClusterAnalysisJoinsTheNearestPairFirst()
        ' On standardized data a and b differ by 1/sd(y) = 1/sqrt(8.3) = 0.347.
        RunJob(Points, Function() g_frmMDIAnalysis.MAMG_Cluster, Function() g_frmStm_Cluster, {1, 2}, "cmdCluster")
        Assert.Equal("0.347", App.ResultCell(0, 2))
    End Sub

    <Fact>
    Public Sub KMeansFindsTheThreeGroupsAndTheirMeans()
        RunJob(Points, Function() g_frmMDIAnalysis.MAMG_KMeans, Function() g_frmKMeans, {1, 2}, "cmdKMeans")
        Dim means = Enumerable.Range(0, 3).Select(Function(r) App.ResultCell(r, 1) & "," & App.ResultCell(r, 2)).OrderBy(Function(s) s).ToList()
        Assert.Equal({"0.000,0.500", "10.000,0.000", "5.000,5.500"}, means)
    End Sub

    ' A 3-4-5 triangle as a distance (or similarity) matrix.
    Private Shared ReadOnly Triangle As String(,) = {{"", "A", "B", "C"}, {"A", "0", "3", "4"}, {"B", "3", "0", "5"}, {"C", "4", "5", "0"}}

    <Fact>
    Public Sub MultidimensionalScalingRebuildsTheDistances()
        Dim scale = Sub(cells As String(,)) RunJob(cells, Function() g_frmMDIAnalysis.MAMC_MDScaling, Function() g_frmMDScaling, {1, 2, 3}, "cmdMDS")
        Dim d = Function(p As String, q As String) Math.Sqrt((Num(p, 0) - Num(q, 0)) ^ 2 + (Num(p, 1) - Num(q, 1)) ^ 2)
        scale(Triangle)
        Assert.Equal(3.0, d("A", "B"), 2)
        Assert.Equal(4.0, d("A", "C"), 2)
        Assert.Equal(5.0, d("B", "C"), 2)
        ' A-B is given as 2 above the diagonal and 4 below it: their mean 3 is used (not "24" / 2 = 12),
        ' so the triangle 3, 4, 5 comes back.
        scale(New String(,) {{"", "A", "B", "C"}, {"A", "0", "2", "4"}, {"B", "4", "0", "5"}, {"C", "4", "5", "0"}})
        Assert.Equal(3.0, d("A", "B"), 2)
    End Sub

    <Fact>
    Public Sub QuantificationIVGivesTheEigenvaluesOfTheSimilarityMatrix()
        ' H = [[14,-6,-8],[-6,16,-10],[-8,-10,18]] (pairs counted both ways): trace 48, minors 564,
        ' so the eigenvalues are 24 +- sqrt(12).
        RunJob(Triangle, Function() g_frmMDIAnalysis.数量化類QToolStripMenuItem, Function() g_frmStm_Quant4, {1, 2, 3}, "cmdQuant4")
        Assert.Equal(24 + Math.Sqrt(12), Num("固有値", 0), 2)
        Assert.Equal(24 - Math.Sqrt(12), Num("固有値", 1), 2)
        ' Read as similarities the matrix gives -H: the eigenvalues 0 (the constant vector, dropped),
        ' -(24 - sqrt(12)) and -(24 + sqrt(12)).
        App.Run(Sub()
                    g_frmStm_Quant4.rdbDist2.Checked = True
                    App.Press(g_frmStm_Quant4, "cmdQuant4")
                End Sub)
        Assert.Equal(-(24 - Math.Sqrt(12)), Num("固有値", 0), 2)
        Assert.Equal(-(24 + Math.Sqrt(12)), Num("固有値", 1), 2)
    End Sub

    <Fact>
    Public Sub TukeyMultipleComparisonFromTheExperimentalDesignForm()
        ' Types the sheet, opens 多重比較 from the design form on the given data form and runs a test.
        Dim compare = Sub(sheet As String(,), related As Boolean, columns As Integer(), test As String)
                          App.Run(Sub()
                                      App.TypeSheet(sheet)
                                      g_frmMDIAnalysis.MAMA_Anova.PerformClick()
                                      If related Then g_frmStm_Anova.optData3.Checked = True Else g_frmStm_Anova.optData2.Checked = True
                                      g_frmStm_Anova.cmdMultiCo.PerformClick()
                                      App.ChooseVariables(columns)
                                      g_frmMultiCo.cmdSet.PerformClick()
                                      App.Press(g_frmMultiCo, test)
                                  End Sub)
                      End Sub
        ' Means 2, 5, 8 with pooled variance 1 on 6 df: q(A,B) = 3/sqrt(1/3) = 5.196 (p<0.05),
        ' q(A,C) = 10.39 (p<0.01).
        compare(New String(,) {{"", "A", "B", "C"}, {"1", "1", "4", "7"}, {"2", "2", "5", "8"}, {"3", "3", "6", "9"}}, False, {1, 2, 3}, "cmdTurkey")
        Assert.Equal("p<0.05", App.ResultCell("  A", 1))
        Assert.Equal("p<0.01", App.ResultCell("  A", 2))
        ' Wilcoxon signed rank with ties: A - B = 1, -1, 2, 3, 4: ranks 1.5, 1.5, 3, 4, 5, so
        ' W- = 1.5 and P(W <= 1) = 2/32; two-sided 0.125.
        compare(New String(,) {{"", "A", "B"}, {"1", "2", "1"}, {"2", "2", "3"}, {"3", "3", "1"}, {"4", "4", "1"}, {"5", "5", "1"}}, True, {1, 2}, "cmdBonf2")
        Assert.Equal(0.125, CDbl(App.ResultCell("  A", 1)), 3)
    End Sub
    <Fact>
    Public Sub MultinomialLogisticRegressionGivesTheLogOddsRatiosAgainstTheBase()
        ' x = 0: a 2, b 1, c 1; x = 1: a 1, b 2, c 3. b/a: slope ln 4 = 1.3863, c/a: ln 6 = 1.7918,
        ' intercepts ln(1/2) = -0.6931.
        Dim cells = New String(,) {{"", "y", "x"}, {"1", "a", "0"}, {"2", "a", "0"}, {"3", "b", "0"}, {"4", "c", "0"}, {"5", "a", "1"}, {"6", "b", "1"}, {"7", "b", "1"}, {"8", "c", "1"}, {"9", "c", "1"}, {"10", "c", "1"}}
        RunJob(cells, Function() g_frmMDIAnalysis.MAMD_Logistic2, Function() g_frmLogistic2, {1, 2}, "cmdReset", "cmdReg")
        Assert.Equal(1.3863, CDbl(App.ResultCell(1, 0)), 3)
        Assert.Equal(-0.6931, CDbl(App.ResultCell(2, 0)), 3)
        Assert.Equal(1.7918, CDbl(App.ResultCell(4, 0)), 3)
    End Sub

    ' Groups 1 {(1,2),(2,1),(3,3)} and 2 {(4,6),(5,5),(6,7)}.
    Private Shared ReadOnly TwoGroups As String(,) = {{"", "g", "x1", "x2"}, {"1", "1", "1", "2"}, {"2", "1", "2", "1"}, {"3", "1", "3", "3"}, {"4", "2", "4", "6"}, {"5", "2", "5", "5"}, {"6", "2", "6", "7"}}

    <Fact>
    Public Sub DiscriminantAnalysisGivesTheMahalanobisDistance()
        ' Mean difference (3,4), pooled covariance [[1,.5],[.5,1]]: D^2 = (9 - 12 + 16)/0.75 = 17.333.
        RunJob(TwoGroups, Function() g_frmMDIAnalysis.MAMD_Disc, Function() g_frmStm_Disc, {1, 2, 3}, "cmdDisc1")
        Assert.Equal("17.333", App.ResultCell("マハラノビスの距離", 0))
        Assert.Equal("1.000", App.ResultCell("正解率", 0))
        ' Three groups of four: within SSCP [[15,12],[12,15]] (det 81), total [[23,12],[12,17.667]]
        ' (det 262.33), so lambda = 0.309. With two variables Rao's F is exact: (1 - sqrt(lambda)) /
        ' sqrt(lambda) * 16 / 4 = 3.199 on 4 and 2 (12 - 3 - 1) = 16 df, P = 0.0414.
        RunJob(New String(,) {{"", "g", "x1", "x2"}, {"1", "A", "1", "2"}, {"2", "A", "2", "4"}, {"3", "A", "3", "3"}, {"4", "A", "4", "5"}, {"5", "B", "2", "3"}, {"6", "B", "3", "5"}, {"7", "B", "4", "4"}, {"8", "B", "5", "6"}, {"9", "C", "3", "2"}, {"10", "C", "4", "3"}, {"11", "C", "5", "5"}, {"12", "C", "6", "4"}},
               Function() g_frmMDIAnalysis.MAMD_Disc, Function() g_frmStm_Disc, {1, 2, 3}, "cmdDisc3")
        Assert.Equal({"0.309", "0.0414"}, {App.ResultCell("群間の分離", 1), App.ResultCell("群間の分離", 3)})
        ' Grouped columns with the group count left empty: the axis setting asks for a fitting
        ' variable count instead of dividing by zero.
        App.Run(Sub()
                    DirectCast(App.Member(g_frmStm_Disc, "optData2"), RadioButton).Checked = True
                    DirectCast(App.Member(g_frmStm_Disc, "txtGroup"), TextBox).Text = ""
                    App.Press(g_frmStm_Disc, "cmdAxis")
                End Sub)
        Assert.Contains("変数の数のエラーです。", App.Messages)
    End Sub

    <Fact>
    Public Sub OneWayManovaGivesWilksLambda()
        ' Within SSCP [[4,2],[2,4]] (det 12), total [[17.5,20],[20,28]] (det 90): 12/90 = 0.1333.
        RunJob(TwoGroups, Function() g_frmMDIAnalysis.MAMA_MAnova, Function() g_frmStm_MAnova, {1, 2, 3}, "cmdMAnova1")
        Assert.Equal("0.1333", App.ResultCell(1, 3))
    End Sub

    <Fact>
    Public Sub CanonicalCorrelationOfOneWithOneIsTheirCorrelation()
        Dim cells = New String(,) {{"", "x", "y"}, {"1", "1", "2"}, {"2", "2", "1"}, {"3", "3", "4"}, {"4", "4", "3"}, {"5", "5", "5"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAMC_Can.PerformClick()
                    App.ChooseVariables(1, 2)
                    App.Press(g_frmStm_Can, "cmdSet")
                    DirectCast(App.Member(g_frmStm_Can, "txtNo"), TextBox).Text = "1"
                    App.Press(g_frmStm_Can, "cmdCanCorr")
                End Sub)
        Assert.Equal("0.800", App.ResultCell("正準相関係数", 0))
    End Sub

    <Fact>
    Public Sub OneWayAnovaOfTheExperimentalDesignForm()
        ' Types the sheet, opens the design form (on 群別データから if grouped), chooses the columns and presses 設定.
        Dim design = Sub(sheet As String(,), grouped As Boolean, columns As Integer())
                         App.TypeSheet(sheet)
                         g_frmMDIAnalysis.MAMA_Anova.PerformClick()
                         If grouped Then g_frmStm_Anova.optData2.Checked = True
                         App.ChooseVariables(columns)
                         g_frmStm_Anova.cmdSet.PerformClick()
                     End Sub
        ' Means 2, 5, 8: between SS 54 on 2 df, within SS 6 on 6 df, F = 27.
        App.Run(Sub()
                    design(New String(,) {{"", "A", "B", "C"}, {"1", "1", "4", "7"}, {"2", "2", "5", "8"}, {"3", "3", "6", "9"}}, True, {1, 2, 3})
                    App.Press(g_frmStm_Anova, "cmdVar1")
                End Sub)
        Assert.Contains("Ｆ統計値　　27.0000", App.ResultText())
        Assert.Equal("54.000", App.ResultCell("水準間", 0))
        ' ICC of four raters gives the Shrout-Fleiss limits.
        ' Six subjects by four raters (Shrout and Fleiss): BMS 11.242, JMS 32.486, EMS 1.019, ICC(2,1)
        ' 0.290 with nu = 4.79, taken as 4. The lower limit uses F.975(5, 4) = 9.364, the upper one
        ' F.975(4, 5) = 7.388: 6 (BMS - 9.364 EMS) / (9.364 (4 JMS + 14 EMS) + 6 BMS) = 0.0072 and
        ' 6 (7.388 BMS - EMS) / (4 JMS + 14 EMS + 6 * 7.388 BMS) = 0.7660.
        App.Run(Sub()
                    design(New String(,) {{"", "j1", "j2", "j3", "j4"}, {"1", "9", "2", "5", "8"}, {"2", "6", "1", "3", "2"}, {"3", "8", "4", "6", "8"}, {"4", "7", "1", "2", "6"}, {"5", "10", "5", "6", "9"}, {"6", "6", "2", "4", "7"}}, False, {1, 2, 3, 4})
                    DirectCast(App.Member(g_frmStm_Anova, "txtDiv"), TextBox).Text = "4"
                    App.Press(g_frmStm_Anova, "cmdRVar2")
                End Sub)
        Assert.Contains("ICC(2,1) 2.5%下限 0.0072", App.ResultText())
        Assert.Contains("ICC(2,1) 2.5%上限 0.7660", App.ResultText())
    End Sub

    <Fact>
    Public Sub CorrespondenceAnalysisSplitsTheTotalInertia()
        ' chi^2 of the table is 16.17 on n = 44, so the eigenvalues add up to 0.367.
        Dim cells = New String(,) {{"", "p", "q", "r"}, {"A", "10", "2", "3"}, {"B", "3", "8", "4"}, {"C", "2", "3", "9"}}
        RunJob(cells, Function() g_frmMDIAnalysis.MAMG_Correspond, Function() g_frmStm_Correspond, {1, 2, 3}, "cmdCorresp")
        Assert.Equal(0.367, Num("固有値", 1) + Num("固有値", 2), 2)
    End Sub

    <Fact>
    Public Sub QuantificationIGivesTheDummyRegressionWeights()
        ' Cells (a,p) 3, (a,q) 4 and 5, (b,p) 6 and 7, (b,q) 8: y = 3 + 3.5 [b] + 1.5 [q] fits with
        ' residuals that sum to zero in every category.
        ' The row "@7" is only predicted; its category c of s was never fitted, so it gets no
        ' prediction and no residual.
        Dim cells = New String(,) {{"", "y", "s", "t"}, {"1", "3", "a", "p"}, {"2", "4", "a", "q"}, {"3", "6", "b", "p"}, {"4", "8", "b", "q"}, {"5", "5", "a", "q"}, {"6", "7", "b", "p"}, {"@7", "5", "c", "p"}}
        RunJob(cells, Function() g_frmMDIAnalysis.MAMR_Quant1, Function() g_frmStm_Quant1, {1, 2, 3}, "cmdQuant1")
        Assert.Equal("3.5000", App.ResultCell("s:b", 1))
        Assert.Equal("1.5000", App.ResultCell("t:q", 1))
        Assert.Equal("3.0000", App.ResultCell("定数項", 1))
        App.Run(Sub() App.Press(g_frmStm_Quant1, "cmdZan"))
        Assert.Equal("", App.ResultCell("@7", 2))
    End Sub

    <Fact>
    Public Sub QuantificationIIClassifiesTheGroups()
        ' Only the row (a,q) of group 1 shares its pattern with group 2, so 6 of 7 are right.
        Dim cells = New String(,) {{"", "g", "s", "t"}, {"1", "1", "a", "p"}, {"2", "1", "a", "q"}, {"3", "1", "a", "p"}, {"4", "2", "b", "q"}, {"5", "2", "b", "q"}, {"6", "2", "a", "q"}, {"7", "1", "b", "p"}}
        RunJob(cells, Function() g_frmMDIAnalysis.MAMD_Quant2, Function() g_frmStm_Quant2_New, {1, 2, 3}, "cmdQuant2")
        Assert.Equal("0.857", App.ResultCell("正解率", 0))
    End Sub

    <Fact>
    Public Sub QuantificationIIIGivesCorrelationsThatAreTheRootsOfTheEigenvalues()
        Dim cells = New String(,) {{"", "i1", "i2", "i3", "i4"}, {"a", "1", "1", "0", "0"}, {"b", "1", "1", "1", "0"}, {"c", "0", "1", "1", "1"}, {"d", "0", "0", "1", "1"}, {"e", "1", "0", "0", "1"}}
        RunJob(cells, Function() g_frmMDIAnalysis.MAMG_Quant3, Function() g_frmStm_Quant3_New, {1, 2, 3, 4}, "cmdIValue")
        Assert.Equal(Math.Sqrt(Num("固有値", 0)), Num("相関係数", 0), 2)
        Assert.Equal(1.0, Num("累積寄与率", 2), 3)
    End Sub

    <Fact>
    Public Sub RaschModelPutsTheMiddleItemAtZeroAndTheOthersSymmetric()
        ' Items answered right by 6, 4 and 2 of 8 people, in mirror patterns.
        Dim cells = New String(,) {{"", "i1", "i2", "i3"}, {"1", "1", "1", "1"}, {"2", "1", "1", "0"}, {"3", "1", "0", "0"}, {"4", "0", "0", "0"}, {"5", "1", "0", "1"}, {"6", "1", "1", "0"}, {"7", "0", "1", "0"}, {"8", "1", "0", "0"}}
        RunJob(cells, Function() g_frmMDIAnalysis.MAMK_IRT, Function() g_frmIRT, {1, 2, 3}, "cmdIRT")
        Assert.Equal(0.0, Num("i2", 0), 3)
        Assert.Equal(-Num("i1", 0), Num("i3", 0), 3)
        Assert.True(Num("i1", 0) < 0)
    End Sub
    <Fact>
    Public Sub LocalRegressionOfAnExactPlaneGivesThePlane()
        ' y = 1 + 2 x1 + x2 exactly, so any weighting gives b = (2, 1) and intercept 1.
        Dim cells = New String(,) {{"", "y", "x1", "x2"}, {"1", "5", "1", "2"}, {"2", "6", "2", "1"}, {"3", "11", "3", "4"}, {"4", "12", "4", "3"}, {"5", "16", "5", "5"}, {"6", "14", "6", "1"}}
        RunJob(cells, Function() g_frmMDIAnalysis.MAMR_LReg, Function() g_frmLocalReg, {1, 2, 3}, "cmdLocalReg")
        Assert.Equal("2.0000", App.ResultCell("x1", 0))
        Assert.Equal("1.0000", App.ResultCell("x2", 0))
    End Sub

    <Fact>
    Public Sub NonlinearLeastSquaresFitsAnExponential()
        ' y = 2 exp(0.5 x) at x = 0..4.
        Dim cells = New String(,) {{"", "y", "x"}, {"1", "2", "0"}, {"2", "3.2974", "1"}, {"3", "5.4366", "2"}, {"4", "8.9634", "3"}, {"5", "14.7781", "4"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAMR_NLReg.PerformClick()
                    App.ChooseVariables(1, 2)
                    App.Press(g_frmMSquare_New, "cmdSet")
                    DirectCast(App.Member(g_frmMSquare_New, "txtData"), TextBox).Text = "a*exp(b*'002x')"
                    App.Press(g_frmMSquare_New, "cmdNLinear", "cmdScat")
                End Sub)
        Assert.Equal(2.0, Num("A", 0), 3)
        Assert.Equal(0.5, Num("B", 0), 3)
        ' 散布図 draws the data: the last point (4, 14.7781)
        Assert.Equal({4.0, 14.7781}, {CDbl(g_resgraphdata(5, 1)), CDbl(g_resgraphdata(5, 2))})
    End Sub

    <Fact>
    Public Sub SurvivalWeibullMaximumLikelihood()
        ' Opens the job on the sheet in the grid, sets the options, chooses the columns and presses
        ' 設定 and the button.
        Dim survival = Sub(options As Action, cols As Integer(), button As String)
                           g_frmMDIAnalysis.MAM_Survival.PerformClick()
                           options()
                           App.ChooseVariables(cols)
                           App.Press(g_frmSurvival, "cmdSet", button)
                       End Sub
        ' Times 2,3,4,5,8,10, none censored: the likelihood equations give shape 2.043, scale 6.056.
        Dim cells = New String(,) {{"", "t"}, {"1", "2"}, {"2", "3"}, {"3", "4"}, {"4", "5"}, {"5", "8"}, {"6", "10"}}
        RunJob(cells, Function() g_frmMDIAnalysis.MAM_Survival, Function() g_frmSurvival, {1}, "cmdLikelihood")
        Assert.Equal("2.043", App.ResultCell("a", 0))
        Assert.Equal("6.056", App.ResultCell("b=exp(-β/a)", 0))
        ' Least squares on the K-M table, ln(-ln S) on ln t over t = 2,3,4,5,8 with S = 5/6..1/6:
        ' slope a = 1.679, intercept -2.765, and β = -a ln b is that intercept.
        Assert.Equal("-2.765", App.ResultCell("β", 4))
        ' 最尤推定値 of a mixed Weibull fits three components.
        ' Three clusters of four times each, far apart: each component takes a weight of 4/12.
        cells = New String(,) {{"", "t"}, {"1", "1"}, {"2", "1.2"}, {"3", "1.5"}, {"4", "2"}, {"5", "9"}, {"6", "10"}, {"7", "11"}, {"8", "12"}, {"9", "40"}, {"10", "45"}, {"11", "50"}, {"12", "55"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    survival(Sub()
                                 g_frmSurvival.cmbDist.Text = "（混合）ワイブル分布"
                                 g_frmSurvival.txtMix.Text = "3"
                             End Sub, {1}, "cmdLikelihood")
                End Sub)
        For k = 1 To 3
            Assert.Equal(1 / 3, CDbl(App.ResultCell("出現確率" & k, 0)), 3)
        Next
        ' 生存時間分布表 of a life table carries the survival into an interval where all die.
        ' Times 1,3,3,5 in intervals of 2: deaths 1, 2, 1 of 4, 3, 1 alive, so survival at the
        ' starts is 1, .75, .25. Greenwood: SE at the start of interval 2 is .75 sqrt(1/(4*3)) = .2165.
        cells = New String(,) {{"", "t"}, {"1", "1"}, {"2", "3"}, {"3", "3"}, {"4", "5"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    survival(Sub() g_frmSurvival.rdbTDev1.Checked = True, {1}, "cmdSDist")
                End Sub)
        Assert.Equal("0.2500", App.ResultCell("3", 9))
        Assert.Equal("0.2165", App.ResultCell("2", 10))
        ' 生存時間分布表 of a time table and of a K-M table scale the SE by the survival at the start.
        ' Times 0,2,4,6 with 4, 3, 1, 0 alive and 1, 2, 1 deaths: survival 1, .75, .25, and the
        ' Greenwood SE at the start of row 3 is .25 sqrt(1/(4*3) + 2/(3*1)) = .2165.
        cells = New String(,) {{"", "t", "n", "d"}, {"1", "0", "4", "1"}, {"2", "2", "3", "2"}, {"3", "4", "1", "1"}, {"4", "6", "0", ""}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    survival(Sub() g_frmSurvival.rdbData3.Checked = True, {1, 2, 3}, "cmdSDist")
                End Sub)
        Assert.Equal("0.2500", App.ResultCell("3", 9))
        Assert.Equal("0.2165", App.ResultCell("3", 10))
        ' The same deaths as times 1,3,3,5 in the K-M table: the same survival and SE.
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "t"}, {"1", "1"}, {"2", "3"}, {"3", "3"}, {"4", "5"}})
                    survival(Sub()
                                 g_frmSurvival.rdbData2.Checked = True
                                 g_frmSurvival.rdbTDev2.Checked = True
                             End Sub, {1}, "cmdSDist")
                End Sub)
        Assert.Equal("0.2500", App.ResultCell("3", 9))
        Assert.Equal("0.2165", App.ResultCell("3", 10))
        ' 累積ハザード関数推定 (model prediction) fits the Weibull line of log hazard on log time.
        ' Times 1..8 in intervals of 2: S = .75 at 2 and .5 at 4 (the last interval, where all die,
        ' is left out). ln(-ln S) = -1.2459, -0.3665 on ln t = ln 2, ln 4: α = 0.8794/ln 2 = 1.2687,
        ' and (2/β)^α = 0.2877 gives β = 5.3398.
        cells = New String(,) {{"", "t"}, {"1", "1"}, {"2", "2"}, {"3", "3"}, {"4", "4"}, {"5", "5"}, {"6", "6"}, {"7", "7"}, {"8", "8"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    survival(Sub() g_frmSurvival.rdbTDev1.Checked = True, {1}, "cmdTHazard")
                End Sub)
        Assert.Contains("α：1.2687", App.ResultText())
        Assert.Contains("β：5.3398", App.ResultText())
        ' 寿命予測 fills a prediction page longer than the data.
        ' Six records to fit, eight rows on page 2 to predict: rows with the same x get the same life.
        cells = New String(,) {{"", "t", "x"}, {"1", "1", "0"}, {"2", "2", "1"}, {"3", "3", "0"}, {"4", "5", "1"}, {"5", "4", "0"}, {"6", "8", "1"}}
        Dim page2 = App.Table(",x", "p1,0", "p2,1", "p3,0", "p4,1", "p5,0", "p6,1", "p7,0", "p8,1")
        App.Run(Sub()
                    App.TypeSheet(cells)
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim d = DirectCast(f, frmInsSheet)
                                            d.txtRow.Text = "8"
                                            d.txtCol.Text = "1"
                                            d.cmdRun.PerformClick()
                                        End Sub)
                    g_frmGridEdit.M_I_PAdd.PerformClick()
                    App.TypeCells(page2)
                    g_frmGridEdit.M_V_Previous.PerformClick()
                    survival(Sub()
                                 g_frmSurvival.rdbData4.Checked = True
                                 g_frmSurvival.txtPPage.Text = "2"
                             End Sub, {1, 2}, "cmdPred")
                End Sub)
        Assert.NotEqual("", App.ResultCell("p8", 1))
        Assert.Equal(App.ResultCell("p2", 1), App.ResultCell("p8", 1))
        Assert.Equal(App.ResultCell("p1", 1), App.ResultCell("p7", 1))
        ' ハザード関数: the Weibull hazard graph with a shape below one is drawn.
        ' Times 1,2,3,50,100,300 are spread so widely that the fitted shape is below 1: the hazard is
        ' infinite at t = 0, and the value axis is scaled by the finite points.
        cells = New String(,) {{"", "t", "x"}, {"1", "1", "0"}, {"2", "2", "1"}, {"3", "3", "0"}, {"4", "50", "1"}, {"5", "100", "0"}, {"6", "300", "1"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    survival(Sub() g_frmSurvival.rdbData4.Checked = True, {1, 2}, "cmdHGraph")
                    g_frmResultGraph.Refresh()
                End Sub, 30)
        Assert.DoesNotContain(App.Messages, Function(m) m.Contains("disp_func"))
    End Sub
    <Fact>
    Public Sub InstrumentalVariableRegressionWithOneInstrument()
        ' @x endogenous, $z its instrument: b = cov(z,y)/cov(z,x) = 22.667/11 = 2.0606 (sums of cross products).
        Dim cells = New String(,) {{"", "y", "@x", "$z"}, {"1", "3", "1", "1"}, {"2", "4", "2", "1"}, {"3", "8", "3", "2"}, {"4", "9", "4", "3"}, {"5", "13", "5", "3"}, {"6", "12", "6", "4"}}
        RunJob(cells, Function() g_frmMDIAnalysis.MAME_IVReg, Function() g_frmIVReg, {1, 2, 3}, "cmdIVReg")
        Assert.Equal(2.0606, Num("@x", 0), 3)
    End Sub
End Class
