''' <summary>
''' 分析 > 多変量解析他, the jobs not in MultivariateTests: each opened from its menu item, fed data
''' typed into the grid, run by its buttons, and one shown figure checked against a value worked
''' out by hand.
''' </summary>
Public Class Multivariate2Tests
    Private Shared Sub Check(f As Object, name As String)
        Dim c = App.Member(f, name)
        If TypeOf c Is RadioButton Then DirectCast(c, RadioButton).Checked = True Else DirectCast(c, CheckBox).Checked = True
    End Sub

    Private Shared Sub SetText(f As Object, name As String, text As String)
        DirectCast(App.Member(f, name), TextBox).Text = text
    End Sub

    <Fact>
    Public Sub PanelDataWithFixedEffectsGivesTheWithinSlope()
        ' Two individuals over three times (records by individual, then time). Within deviations:
        ' x -1,0,1 | -5/3,1/3,4/3 and y -5/3,1/3,4/3 twice: b = (3 + 42/9)/(2 + 42/9) = 1.15.
        Dim cells = New String(,) {{"", "y", "x"}, {"1", "3", "1"}, {"2", "5", "2"}, {"3", "6", "3"}, {"4", "8", "2"}, {"5", "10", "4"}, {"6", "11", "5"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAME_PanelData.PerformClick()
                    App.ChooseVariables(1, 2)
                    App.Press(g_frmPanelData, "cmdSet")
                    SetText(g_frmPanelData, "txtTime", "3")
                    Check(g_frmPanelData, "chkFEffect")
                    App.Press(g_frmPanelData, "cmdReg")
                End Sub)
        Assert.Equal("1.1500", App.ResultCell("x", 0))
    End Sub

    <Fact>
    Public Sub FrequencyTimeSeriesSplitsTheLevelAndTheCycle()
        ' y = 10 + 2 cos(2 pi t / 4) at t = 0..7: level 10, amplitude 2, omega pi/2, phase 0.
        Dim cells = New String(,) {{"", "y", "t"}, {"1", "12", "0"}, {"2", "10", "1"}, {"3", "8", "2"}, {"4", "10", "3"}, {"5", "12", "4"}, {"6", "10", "5"}, {"7", "8", "6"}, {"8", "10", "7"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAMT_FTSeries.PerformClick()
                    App.ChooseVariables(1, 2)
                    App.Press(g_frmFTSeries, "cmdSet")
                    App.Press(g_frmFTSeries, "cmdTrend")
                End Sub)
        Assert.Contains("傾向変動は設定していません。", App.Messages)
        App.Run(Sub()
                    Check(g_frmFTSeries, "chkTrend")
                    App.Press(g_frmFTSeries, "cmdTrend")
                End Sub)
        Assert.Equal("10.0000", App.ResultCell("b0", 0))
        App.Run(Sub()
                    Check(g_frmFTSeries, "chkCycle")
                    SetText(g_frmFTSeries, "txtCycle", "4")
                    App.Press(g_frmFTSeries, "cmdCycle")
                End Sub)
        Assert.Equal("2.0000", App.ResultCell("振幅:A", 0))
        Assert.Equal("1.5708", App.ResultCell("角振動数:ω", 0))
    End Sub

    <Fact>
    Public Sub TimeSeriesLinearTrendIsFittedOnTheRowNumber()
        ' y = 2,4,5,7,8 at rows 1..5: Sxy = 15, Sxx = 10, so a = 1.5 and b = 5.2 - 4.5 = 0.7.
        Dim cells = New String(,) {{"", "y"}, {"1", "2"}, {"2", "4"}, {"3", "5"}, {"4", "7"}, {"5", "8"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAMT_TSeries.PerformClick()
                    App.ChooseVariables(1)
                    App.Press(g_frmStm_TSeries, "cmdSet")
                    App.Press(g_frmStm_TSeries, "cmdATParam")
                End Sub)
        Assert.Equal("1.5000", App.ResultCell("a", 0))
        Assert.Equal("0.7000", App.ResultCell("b", 0))
        ' データ表示 on a time column from 3000: the axis label at 3000 (a multiple of the step 10)
        ' is rounded through 3000 * 10^6, past the 32-bit range.
        cells = New String(,) {{"", "y", "t"}, {"1", "2", "3000"}, {"2", "4", "3001"}, {"3", "5", "3002"}, {"4", "7", "3003"}, {"5", "8", "3004"}}
        App.Run(Sub() App.TypeSheet(cells))
        App.Run(Sub()
                    App.ChooseVariables(1, 2)
                    App.Press(g_frmStm_TSeries, "cmdSet", "cmdDataDisp")
                End Sub)
        Assert.Empty(App.Messages)
        Assert.Equal("3000", g_resgraphdata(1, 0))
        ' 偏自己相関 of the same series up to lag 1: at lag 0 it is 1, as the autocorrelation is.
        App.Run(Sub()
                    Check(g_frmStm_TSeries, "chkPCorrel")
                    SetText(g_frmStm_TSeries, "txtMaxCycle", "1")
                    App.Press(g_frmStm_TSeries, "cmdSpector")
                End Sub)
        Assert.Equal("1.000", App.ResultCell("0", 2))
    End Sub

    <Fact>
    Public Sub PanelTimeSeriesWithOnePeriodIsAnAutoregression()
        ' y(t) on y(t-1) for y = 1,2,4,5,7,8: Sxy = 22.2, Sxx = 22.8, b = 0.9737, a = 5.2 - 3.8 b = 1.5.
        Dim cells = New String(,) {{"", "y"}, {"1", "1"}, {"2", "2"}, {"3", "4"}, {"4", "5"}, {"5", "7"}, {"6", "8"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAMT_PanelTSeries.PerformClick()
                    App.ChooseVariables(1)
                    App.Press(g_frmPanelTSeries, "cmdSet")
                    SetText(g_frmPanelTSeries, "txtPeriod", "1")
                    App.Press(g_frmPanelTSeries, "cmdPanelReg")
                End Sub)
        Assert.Equal("0.9737", App.ResultCell("y_1", 0))
        Assert.Equal("1.5000", App.ResultCell("切片", 0))
    End Sub

    <Fact>
    Public Sub MetaAnalysisFixedEffectIsTheInverseVarianceMean()
        ' Weights 25, 50, 20: (12.5 + 15 + 16)/95 = 0.458, SE 1/sqrt(95) = 0.103, Q = 3.6316.
        Dim cells = New String(,) {{"", "type", "d", "v", "n"}, {"1", "D", "0.5", "0.04", "50"}, {"2", "D", "0.3", "0.02", "100"}, {"3", "D", "0.8", "0.05", "40"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAM_Meta.PerformClick()
                    App.ChooseVariables(1, 2, 3, 4)
                    App.Press(g_frmMeta, "cmdSet", "cmdResult")
                End Sub)
        Assert.Equal("0.458", App.ResultCell("結合", 1))
        Assert.Equal("0.103", App.ResultCell("結合", 4))
        App.Run(Sub() App.Press(g_frmMeta, "cmdHomo"))
        Assert.Contains("Ｑ値　　　　3.6316", App.ResultText())
    End Sub

    <Fact>
    Public Sub OrthogonalArrayAnovaOfAnL4()
        ' L4 with A, B and an unassigned column: A means 4.5 and 8 give S = 12.25, the free column
        ' gives the error 0.25, so F = 49.
        Dim cells = New String(,) {{"", "A", "B", "var3", "y"}, {"1", "1", "1", "1", "3"}, {"2", "1", "2", "2", "6"}, {"3", "2", "1", "2", "7"}, {"4", "2", "2", "1", "9"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAMAO_OEDesign.PerformClick()
                    App.ChooseVariables(1, 2, 3, 4)
                    App.Press(g_frmOEDesign, "cmdSet", "cmdOAnova")
                End Sub)
        Assert.Equal("12.250", App.ResultCell("A", 0))
        Assert.Equal("49.000", App.ResultCell("A", 3))
        Assert.Equal("0.250", App.ResultCell("誤差", 0))
    End Sub

    <Fact>
    Public Sub TextCorrespondenceAnalysisSplitsTheTotalInertia()
        ' Raw counts: chi^2 = 16.17 on n = 44, so the two eigenvalues add up to 0.367.
        Dim cells = New String(,) {{"", "p", "q", "r"}, {"A", "10", "2", "3"}, {"B", "3", "8", "4"}, {"C", "2", "3", "9"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAMG_CRText.PerformClick()
                    App.ChooseVariables(1, 2, 3)
                    App.Press(g_frmCRText, "cmdSet")
                    Check(g_frmCRText, "rdbAdjust0")
                    Check(g_frmCRText, "rdbSellect1")
                    App.Press(g_frmCRText, "cmdCR")
                End Sub)
        Assert.Equal(0.367, CDbl(App.ResultCell("固有値", 1)) + CDbl(App.ResultCell("固有値", 2)), 2)
        ' More texts than words, [[10,2,3],[3,8,4]], run again in the open window: the one eigenvalue
        ' of its transpose, chi^2/n = 7.512/30
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "p", "q", "r"}, {"A", "10", "2", "3"}, {"B", "3", "8", "4"}})
                    App.ChooseVariables(1, 2, 3)
                    App.Press(g_frmCRText, "cmdSet", "cmdCR")
                End Sub)
        Assert.Equal({"0.250", "0.000"}, {App.ResultCell("固有値", 1), App.ResultCell("固有値", 2)})
    End Sub

    <Fact>
    Public Sub InputOutputAnalysisGivesTheLeontiefInverse()
        ' A = [[0.2,0.15],[0.4,0.3]], det(I - A) = 0.5, inverse [[1.4,0.3],[0.8,1.6]].
        Dim cells = New String(,) {{"", "A", "B", "D", "X"}, {"A", "20", "30", "50", "100"}, {"B", "40", "60", "100", "200"}, {"V", "40", "110", "", ""}, {"X", "100", "200", "", ""}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAME_IOAnalysis.PerformClick()
                    For Each kv In {({"txtIndustry", "2"}), ({"txtDomDemand", "1"}), ({"txtExport", "0"}), ({"txtImport", "0"}), ({"txtVImport", "0"}), ({"txtValue", "1"}), ({"txtError", "0"})}
                        SetText(g_frmIOAnalysis, kv(0), kv(1))
                    Next
                    App.Press(g_frmIOAnalysis, "cmdLMatrix")
                End Sub)
        Assert.Equal({"1.400", "0.300", "0.800", "1.600"}, {App.ResultCell("A", 0), App.ResultCell("A", 1), App.ResultCell("B", 0), App.ResultCell("B", 1)})
    End Sub
    <Fact>
    Public Sub CanonicalDiscriminantMisclassifiesNeitherOfTwoSeparateGroups()
        ' Groups {(1,2),(2,1),(3,3)} and {(4,6),(5,5),(6,7)}: weights W^-1 (3,4) ~ (1, 2.5), scaled by
        ' 1/sqrt(9.75) to unit within variance and negated so the first group scores positive. The
        ' last row, marked "@" and without a group, is only scored.
        Dim cells = New String(,) {{"", "g", "x1", "x2"}, {"1", "1", "1", "2"}, {"2", "1", "2", "1"}, {"3", "1", "3", "3"}, {"4", "2", "4", "6"}, {"5", "2", "5", "5"}, {"6", "2", "6", "7"}, {"@7", "", "2", "2"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAMD_Disc.PerformClick()
                    App.ChooseVariables(1, 2, 3)
                    App.Press(g_frmStm_Disc, "cmdSet", "cmdCDisc")
                End Sub)
        Assert.Equal({"0.000", "0.000"}, {App.ResultCell("誤判別確率", 0), App.ResultCell("誤判別確率", 1)})
        Assert.Equal("-0.320", App.ResultCell("x1", 0))
        ' 判別得点 of @7 (2, 2) about the mean (3.5, 4): (1.5 + 2.5 * 2) / sqrt(9.75) = 2.082, group 1.
        App.Run(Sub() App.Press(g_frmStm_Disc, "cmdCScore"))
        Assert.Equal({"2.082", "1"}, {App.ResultCell("@7", 1), App.ResultCell("@7", 2)})
    End Sub
    <Fact>
    Public Sub KaplanMeierGraphIsDrawnToTheLastTime()
        ' Times 5, 8, 12, 20: survival steps down from 1 by .25 to 0 at 20; the graph data ends in an
        ' empty row, which the paint skips.
        Dim cells = New String(,) {{"", "t"}, {"1", "5"}, {"2", "8"}, {"3", "12"}, {"4", "20"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAM_Survival.PerformClick()
                    App.ChooseVariables(1)
                    App.Press(g_frmSurvival, "cmdSet", "cmdKMGraph")
                    g_frmResultGraph.Refresh()
                End Sub, 30)
        Assert.DoesNotContain(App.Messages, Function(m) m.Contains("disp_KaplanMeier"))
        Assert.Equal({"0.25", "0", ""}, {CStr(g_resgraphdata(8, 2)), CStr(g_resgraphdata(9, 2)), CStr(g_resgraphdata(10, 2))})
    End Sub
End Class
