''' <summary>
''' 分析 > OR, 意思決定支援, データサイエンス and ベイズ統計: each job opened from its menu item, run on
''' a small sheet typed into the grid, with one figure checked by hand.
''' </summary>
Public Class ORDecisionTests
    ''' <summary>Types a sheet given as rows of cells split by "," (or by "|" when the row holds one).</summary>
    Private Shared Sub Sheet(ParamArray rows As String())
        App.TypeSheet(App.Table(rows))
    End Sub

    Private Shared Function Cell(row As Integer, col As Integer) As Double
        Return Double.Parse(App.ResultCell(row, col))
    End Function

    <Fact>
    Public Sub LinearProgrammingSolvesTheTextbookProblem()
        Dim solve = Sub(rows As String())
                        App.Run(Sub()
                                    Sheet(rows)
                                    App.Menu("M_A_O_LP").PerformClick()
                                    g_frmLinear.cmdResult.PerformClick()
                                End Sub)
                    End Sub
        ' max 3x + 5y, x <= 4, 2y <= 12, 3x + 2y <= 18: x = 2, y = 6, z = 36, dual prices 0, 1.5, 1.
        solve({",x,y,comp,rhs", "obj,3,5,0,MAX", "c1,1,0,<=,4", "c2,0,2,<=,12", "c3,3,2,<=,18"})
        Assert.Equal(36, Cell(0, 1), 3)
        Assert.Equal(2, Cell(2, 0), 3)
        Assert.Equal(6, Cell(3, 0), 3)
        Assert.Equal(1.5, Cell(6, 1), 3)
        App.Run(Sub() g_frmLinear.cmdDual.PerformClick())
        Assert.Equal("MIN", App.ResultCell(0, 4))
        ' Each row shows its own slack after an equality row. max 3x + 5y, x = 2, 2y <= 12,
        ' 3x + 2y <= 20: x = 2, y = 6; row 2 is tight, row 3 has slack 2.
        solve({",x,y,comp,rhs", "obj,3,5,0,MAX", "c1,1,0,=,2", "c2,0,2,<=,12", "c3,3,2,<=,20"})
        Assert.Equal(36, Cell(0, 1), 3)
        Assert.Equal({0.0, 0.0, 2.0}, {Cell(5, 0), Cell(6, 0), Cell(7, 0)})
    End Sub

    <Fact>
    Public Sub DEAGivesCCREfficiencies()
        ' one input, one output: y/x = 2, 1.5, 1, so the CCR efficiencies are 1, 0.75, 0.5.
        App.Run(Sub()
                    Sheet(",x,y", "A,2,4", "B,4,6", "C,5,5")
                    App.Menu("M_A_O_DEA").PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmDEA.cmdVar.PerformClick()
                    g_frmDEA.txtInput.Text = "1"
                    g_frmDEA.cmdRun.PerformClick()
                End Sub)
        Assert.Equal(1, Cell(0, 0), 3)
        Assert.Equal(0.75, Cell(1, 0), 3)
        Assert.Equal(0.5, Cell(2, 0), 3)
    End Sub

    <Fact>
    Public Sub DEAWithoutInputVariablesIsRefused()
        App.Run(Sub()
                    Sheet(",x,y", "A,2,4", "B,4,6", "C,5,5")
                    App.Menu("M_A_O_DEA").PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmDEA.cmdVar.PerformClick()
                    g_frmDEA.txtInput.Text = "0"
                    g_frmDEA.cmdRun.PerformClick()
                End Sub)
        Assert.Contains("入力変数は1個以上です。", App.Messages)
    End Sub

    <Fact>
    Public Sub QueueShowsTheMM1TheoreticalValues()
        ' M/M/1 with arrival rate 3 and service rate 4: Lq = 9/4 = 2.25, L = 3, Wq = 0.75, P0 = 0.25.
        App.Run(Sub()
                    App.Menu("M_A_O_Queue").PerformClick()
                    g_frmQueue.rdArrival2.Checked = True
                    g_frmQueue.rdService2.Checked = True
                    g_frmQueue.cmdRun.PerformClick()
                End Sub)
        Assert.Matches("待ち数平均　 = [0-9.]+ +理論値 = 2\.2500", App.ResultText())
        Assert.Matches("窓口空き確率 = [0-9.]+ +理論値 = 0\.250", App.ResultText())
        ' The same rates at two windows with one waiting place (M/M/2, K = 3): rho = 0.375, a = 0.75,
        ' P0 = 1 / (1 + 0.75 + 0.28125 + 0.28125 * 0.375) = 0.4680, Lq = P0 * 0.28125 * 0.375 = 0.0494,
        ' idle = 1 - P0 * 0.28125 * 1.375 = 0.819.
        App.Run(Sub()
                    g_frmQueue.txtWin.Text = "2"
                    g_frmQueue.chkQmax.Checked = True
                    g_frmQueue.txtQmax.Text = "1"
                    g_frmQueue.cmdRun.PerformClick()
                End Sub)
        Assert.Matches("待ち数平均　 = [0-9.]+ +理論値 = 0\.0494", App.ResultText())
        Assert.Matches("窓口空き確率 = [0-9.]+ +理論値 = 0\.819", App.ResultText())
    End Sub

    <Fact>
    Public Sub InventorySimulationAveragesItsOrders()
        App.Run(Sub()
                    App.Menu("M_A_O_Inventory").PerformClick()
                    g_frmInventory.cmdSimuration.PerformClick()
                    g_frmResultGraph.Refresh()
                End Sub)
        Assert.Empty(App.Messages)
        Dim t = App.ResultText()
        Dim n = Double.Parse(Text.RegularExpressions.Regex.Match(t, "発注回数　　　([0-9.]+)").Groups(1).Value)
        Dim total = Double.Parse(Text.RegularExpressions.Regex.Match(t, "総発注量　　　([0-9.]+)").Groups(1).Value)
        Dim avg = Double.Parse(Text.RegularExpressions.Regex.Match(t, "発注量平均　　([0-9.]+)").Groups(1).Value)
        Assert.True(n > 0)
        Assert.Equal(total / n, avg, 2)
        Assert.Equal("在庫シミュレーション結果", g_resgraphcaption)
        ' From a file the daily figures are taken as they are: item A on page 2 ships -, 1.5, 2.5, 3.5
        ' a day: 3 figures, least 1.5 (shown as 2), mean 7.5 / 3 = 2.5.
        App.Run(Sub()
                    Sheet(",A", "発注量（定量）,50", "発注間隔（定期）,7", "欠品危険率(%),5", "調達日数平均,3", "調達日数偏差,1", "調達危険率(%),5")
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim d = DirectCast(f, frmInsSheet)
                                            d.txtRow.Text = "4"
                                            d.txtCol.Text = "1"
                                            d.cmdRun.PerformClick()
                                        End Sub)
                    g_frmGridEdit.M_I_PAdd.PerformClick()
                    App.TypeCells(App.Table(",A", "1,", "2,1.5", "3,2.5", "4,3.5"))
                    g_frmGridEdit.M_V_First.PerformClick()
                    App.Menu("M_A_O_Inventory").PerformClick()
                    g_frmInventory.rdbFile.Checked = True
                    App.ChooseVariables(1)
                    g_frmInventory.cmdSet.PerformClick()
                    g_frmInventory.cmdDispData.PerformClick()
                End Sub)
        Assert.Empty(App.Messages.Where(Function(m) Not m.Contains("保存しますか")))
        Assert.Matches("出庫最小／日　　　　　：2\r\n", App.ResultText())
        Assert.Matches("出庫平均／日　　　　　：2\.50", App.ResultText())
    End Sub

    <Fact>
    Public Sub PertScheduleFindsTheCriticalPath()
        ' A(3); B(2), C(4) after A; D(1) after B and C: the project takes 8 days and B has 2 days float.
        App.Run(Sub()
                    Sheet("|name|prev|days", "1|A||3", "2|B|A|2", "3|C|A|4", "4|D|B,C|1")
                    App.Menu("M_A_O_Schedule").PerformClick()
                    g_frmSchedule.cmdSchedule.PerformClick()
                End Sub)
        Assert.Equal(8, Cell(3, 4))
        Assert.Equal(2, Cell(1, 5))
        Assert.Equal(0, Cell(2, 5))
        ' A(2), B(3), C(1); D after A,B; E after B,C; F after A,C; G after D,E,F: F may start when A
        ' ends (2), as B does not precede it, and has 1 day float.
        App.Run(Sub()
                    Sheet("|name|prev|days", "1|A||2", "2|B||3", "3|C||1", "4|D|A,B|1", "5|E|B,C|1", "6|F|A,C|1", "7|G|D,E,F|1")
                    App.Menu("M_A_O_Schedule").PerformClick()
                    g_frmSchedule.cmdSchedule.PerformClick()
                End Sub)
        Assert.Equal(2, Cell(5, 1))
        Assert.Equal(1, Cell(5, 6))
    End Sub

    <Fact>
    Public Sub NashFindsThePrisonersDilemmaEquilibrium()
        Dim solve = Sub(rows As String())
                        App.Run(Sub()
                                    Sheet(rows)
                                    App.Menu("MAO_Nash").PerformClick()
                                    g_frmNash.cmdSetMat.PerformClick()
                                    g_frmNash.cmbMat2.Text = "B"
                                    g_frmNash.cmdDAns.PerformClick()
                                End Sub)
                    End Sub
        ' A = [[3,0],[5,1]], B = [[3,5],[0,1]]: the only pure equilibrium is (row 2, column 2).
        solve({",c1,c2,c3,c4,c5", "r1,A=,3,0,,", "r2,,5,1,,", "r3,,,,,", "r4,B=,3,5,,", "r5,,0,1,,"})
        Assert.Equal("(1) , (1)", App.ResultCell(1, 1))
        Assert.Equal("3 , 3", App.ResultCell(0, 0))
        ' Payoffs are compared without rounding. A's first column holds 2.6 and 2.9: only 2.9 is
        ' Player1's best reply there, so 2.6 is not bracketed (rounded to 3 it was, as 3 is not below 2.9).
        solve({",c1,c2,c3,c4,c5", "r1,A=,2.6,0,,", "r2,,2.9,1,,", "r3,,,,,", "r4,B=,3,5,,", "r5,,0,1,,"})
        Assert.Equal("2.6 , 3", App.ResultCell(0, 0))
        Assert.Equal("(2.9) , 0", App.ResultCell(1, 0))
    End Sub

    <Fact>
    Public Sub MahalanobisDistanceFromTheReferencePage()
        ' x = 1..5: mean 3, variance 2.5, so x = 1 lies (1 - 3)^2 / 2.5 = 1.6 away.
        App.Run(Sub()
                    Sheet(",x", "1,1", "2,2", "3,3", "4,4", "5,5")
                    App.Menu("MAOC_Mahara").PerformClick()
                    App.ChooseVariables(1)
                    g_frmMahala.cmdSet.PerformClick()
                    g_frmMahala.txtBase.Text = "1"
                    g_frmMahala.chkGood.Checked = True
                    g_frmMahala.cmdDistance.PerformClick()
                End Sub)
        Assert.Equal(1.6, Cell(0, 0), 4)
        Assert.Equal(0, Cell(2, 0), 4)
    End Sub

    <Fact>
    Public Sub AnomalyDetectionScoresByTheNormalModel()
        Dim detect = Sub(rows As String(), columns As Integer(), method As Action)
                         App.Run(Sub()
                                     Sheet(rows)
                                     App.Menu("MAOC_ADetection").PerformClick()
                                     App.ChooseVariables(columns)
                                     g_frmADetection.cmdSet.PerformClick()
                                     method()
                                 End Sub)
                     End Sub
        ' mean 6.25, variance (divided by n) 11.4375: x = 4 scores 2.25^2 / 11.4375 = 0.443.
        detect({",x", "1,4", "2,5", "3,6", "4,5", "5,5", "6,4", "7,6", "8,15"}, {1}, Sub() g_frmADetection.cmdNDetect.PerformClick())
        Assert.Equal(0.443, Cell(0, 0), 3)
        Assert.Equal(6.694, Cell(7, 0), 3)
        ' Ridge scores a row that the reference lacks. y = 2x + 1 exactly; the 4th row has no w, so the
        ' reference (complete rows of the page) holds 5 rows while the selection of y and x holds 6.
        ' Ridge with the smallest eta predicts x = 4 as 9.
        detect({",y,x,w", "1,3,1,0", "2,5,2,1", "3,7,3,0", "4,9,4,", "5,11,5,1", "6,13,6,0"}, {1, 2}, Sub() g_frmADetection.cmdRidge.PerformClick())
        Assert.Empty(App.Messages.Where(Function(m) Not m.Contains("保存しますか")))
        Assert.Equal(9, Cell(3, 0), 3)
        Assert.Equal(9, Cell(3, 1), 3)
    End Sub

    <Fact>
    Public Sub ISMBuildsReachabilityAndStructure()
        ' A->B, B->C, C->B, C->D: B and C reach each other; the longest path A-B-C-D has 3 links;
        ' the structure keeps A->{B,C}->D and drops A->D.
        App.Run(Sub()
                    Sheet(",A,B,C,D", "A,0,1,0,0", "B,0,0,1,0", "C,0,1,0,1", "D,0,0,0,0")
                    App.Menu("M_A_E_ISM").PerformClick()
                    App.ChooseVariables(1, 2, 3, 4)
                    g_frmISM.cmdVar.PerformClick()
                    g_frmISM.cmdRMatrix.PerformClick()
                End Sub)
        Assert.Equal("可到達行列　最大パス = 3", g_frmResultGrid.Text)
        Assert.Equal("1", App.ResultCell(0, 3))
        Assert.Equal("1", App.ResultCell(1, 1))
        Assert.Equal("", App.ResultCell(3, 0))
        App.Run(Sub() g_frmISM.cmdSMatrix.PerformClick())
        Assert.Equal(3, g_frmResultGrid.grdData.RowCount)
        Assert.Equal("1", App.ResultCell(0, 1))
        Assert.Equal("", App.ResultCell(0, 2))
        Assert.Equal("1", App.ResultCell(1, 2))
    End Sub

    <Fact>
    Public Sub DematelNormalisesTheDirectMatrix()
        ' [[0,2],[1,0]]: largest row and column sums are 2, so the direct matrix is [[0,1],[0.5,0]].
        App.Run(Sub()
                    Sheet(",A,B", "A,0,2", "B,1,0")
                    App.Menu("M_A_E_Dematel").PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmDematel.cmdSet.PerformClick()
                    g_frmDematel.cmdInf.PerformClick()
                End Sub)
        Assert.Equal("1.000", App.ResultCell(0, 1))
        Assert.Equal("0.500", App.ResultCell(1, 0))
    End Sub

    <Fact>
    Public Sub KSIMStepsTheInteraction()
        ' x2 fed by x1 with weight 0.5, dt 0.5, scale 0.1: x2 = 0.5 ^ (1 / (1 + 0.025 * 0.5)) = 0.5043.
        App.Run(Sub()
                    Sheet(",x1,x2", "init,0.5,0.5", "x1,0,0.5", "x2,0,0")
                    App.Menu("M_A_E_KSIM").PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmKSIM.cmdSet.PerformClick()
                    g_frmKSIM.cmdRun.PerformClick()
                End Sub)
        Assert.Equal("0.5043", App.ResultCell(1, 1))
        Assert.Equal("0.5000", App.ResultCell(1, 0))
        ' A period that the interval does not divide is still graphed: period 10 in steps of 0.35 gives
        ' 28 steps; with interval 1 the graph takes every third step, rows 0, 3, ..., 27: ten rows.
        App.Run(Sub()
                    g_frmKSIM.txtDt.Text = "0.35"
                    g_frmKSIM.cmdRun.PerformClick()
                End Sub)
        Assert.DoesNotContain("処理できません。", App.Messages)
        Assert.Equal(10, g_resgraphrow)
    End Sub

    <Fact>
    Public Sub SocialDecisionScoresRanksAtEqualIntervals()
        ' a is ranked 1, 1, 2 by three voters: 3 + 3 + 2 = 8 points, 2.667 on average.
        App.Run(Sub()
                    Sheet(",a,b,c", "v1,1,2,3", "v2,1,3,2", "v3,2,1,3")
                    App.Menu("M_A_E_SocDM").PerformClick()
                    App.ChooseVariables(1, 2, 3)
                    g_frmSocDM.cmdSet.PerformClick()
                    g_frmSocDM.cmdResRank.PerformClick()
                End Sub)
        Assert.Equal("8.00", App.ResultCell(1, 4))
        Assert.Equal("2.667", App.ResultCell(1, 5))
    End Sub

    <Fact>
    Public Sub PerceptronSeparatesTwoGroups()
        App.Run(Sub()
                    Sheet(",c,x,y", "1,a,1,1", "2,a,2,1", "3,a,1,2", "4,b,6,6", "5,b,7,6", "6,b,6,7")
                    App.Menu("MAD_Perceptron").PerformClick()
                    App.ChooseVariables(1, 2, 3)
                    g_frmPerceptron.cmdSet.PerformClick()
                    g_frmPerceptron.cmdPerce.PerformClick()
                    g_frmPerceptron.cmdScore.PerformClick()
                End Sub)
        For r = 0 To 5
            Assert.Equal(App.ResultCell(r, 0), App.ResultCell(r, 2))
        Next
    End Sub

    <Fact>
    Public Sub BayesRatioEstimateFollowsTheBetaPosterior()
        ' 7 of 10 with a uniform prior: Beta(8, 4), posterior mean 8/12 = 0.667 (MCMC, so roughly).
        App.Run(Sub()
                    App.Menu("MAB_Est1").PerformClick()
                    g_frmBayesEst1.rdbData3.Checked = True
                    g_frmBayesEst1.txtG1.Text = "7"
                    g_frmBayesEst1.txtG2.Text = "3"
                    g_frmBayesEst1.cmdEst1.PerformClick()
                End Sub)
        Assert.Equal(10, Cell(0, 0))
        Assert.Equal(0.7, Cell(1, 0), 3)
        Assert.InRange(Cell(2, 0), 0.62, 0.71)
    End Sub
    <Fact>
    Public Sub BayesMeanEstimateWithAKnownVarianceFollowsTheNormalPosterior()
        ' n = 10, mean 5, known variance 4, prior N(0, 100): posterior mean
        ' (10 * 5 / 4) / (10 / 4 + 1 / 100) = 4.980, posterior sd 0.631 (MCMC, so roughly).
        ' 設定 opens on the starting values. 関数描画 integrates 4^-5 e^-5 / 10 * e^-(10 (x - 5)^2 / 8
        ' + x^2 / 200) over x and a variance width of 16: 16 * 4^-5 * e^-5 / 10 * sqrt(pi / 1.255) *
        ' e^-0.1245 = 1.4707E-05.
        App.Run(Sub()
                    App.Menu("MAB_Est2").PerformClick()
                    g_frmBayesEst2.cmdBSet.PerformClick()
                    Assert.Equal({"1000", "1"}, {g_frmBayesSet.txtUse.Text, g_frmBayesSet.txtSeed.Text})
                    g_frmBayesSet.txtAband.Text = "1000"
                    g_frmBayesSet.txtUse.Text = "2000"
                    g_frmBayesSet.txtStd1.Text = "0.5"
                    g_frmBayesSet.cmdSet.PerformClick()
                    g_frmBayesEst2.rdbData4.Checked = True
                    g_frmBayesEst2.txtNo.Text = "10"
                    g_frmBayesEst2.txtMean.Text = "5"
                    g_frmBayesEst2.txtVarp.Text = "4"
                    g_frmBayesEst2.cmbPreDist2.Text = "確定"
                    g_frmBayesEst2.txtVPar11.Text = "4"
                    g_frmBayesEst2.txtMPar11.Text = "0"
                    g_frmBayesEst2.txtMPar12.Text = "100"
                    g_frmBayesEst2.cmdEst1.PerformClick()
                End Sub)
        Assert.Equal(10, Cell(0, 0))
        Assert.InRange(Cell(4, 0), 4.85, 5.11)
        App.Run(Sub() g_frmBayesEst2.cmdGraph.PerformClick())
        Assert.Empty(App.Messages)
        Assert.Contains("* 1.4707", g_frmFunc3D.txtFunc.Text)
    End Sub

    <Fact>
    Public Sub MultiObjectiveLPBuildsThePayoffTableAndCompromise()
        ' f1 = 3x + 5y is best at (2, 6) with 36, f2 = 2x + y at (4, 3) with 11; the compromise
        ' minimises 2 - f1/36 - f2/11, which is 1/11 = 0.091 at (2, 6).
        App.Run(Sub()
                    Sheet(",x,y,comp,rhs", "f1,3,5,0,MAX", "f2,2,1,0,MAX", "c1,1,0,<=,4", "c2,0,2,<=,12", "c3,3,2,<=,18")
                    App.Menu("M_A_O_MLP").PerformClick()
                    g_frmMLinear.cmdRoad.PerformClick()
                    g_frmMLinear.cmdPayoff.PerformClick()
                End Sub)
        Assert.Equal(36, Cell(0, 2), 3)
        Assert.Equal(10, Cell(0, 3), 3)
        Assert.Equal(27, Cell(1, 2), 3)
        Assert.Equal(11, Cell(1, 3), 3)
        App.Run(Sub() g_frmMLinear.cmdLResult.PerformClick())
        Assert.Equal(0.091, Cell(0, 1), 3)
        Assert.Equal(2, Cell(2, 0), 3)
    End Sub

    <Fact>
    Public Sub KNearestNeighboursPredictsTheNearGroup()
        App.Run(Sub()
                    Sheet(",c,x,y", "1,a,1,1", "2,a,2,1", "3,a,1,2", "4,b,6,6", "5,b,7,6", "6,b,6,7")
                    App.Menu("MAD_KNN").PerformClick()
                    App.ChooseVariables(1, 2, 3)
                    g_frmKNN.cmdSet.PerformClick()
                    g_frmKNN.cmdLoad.PerformClick()
                    Sheet(",x,y", "n1,1.5,1.5", "n2,6.5,6.2")
                    App.ChooseVariables(1, 2)
                    g_frmKNN.cmdSet.PerformClick()
                    g_frmKNN.cmdPred.PerformClick()
                End Sub)
        Assert.Equal("a", App.ResultCell(0, 0))
        Assert.Equal("b", App.ResultCell(1, 0))
    End Sub

    <Fact>
    Public Sub RoughSetsGiveLowerAndUpperApproximations()
        ' Types the sheet, opens the job and chooses d, a and b.
        Dim rough = Sub(rows As String())
                        Sheet(rows)
                        App.Menu("M_A_E_Rough").PerformClick()
                        App.ChooseVariables(1, 2, 3)
                        g_frmRough.cmdVar.PerformClick()
                    End Sub
        ' o2 and o3 share (a, b) = (1, 2) but differ in d, so each class keeps only its sure member
        ' below and takes both o2 and o3 above.
        App.Run(Sub()
                    rough({",d,a,b", "o1,y,1,1", "o2,y,1,2", "o3,n,1,2", "o4,n,2,1"})
                    g_frmRough.cmdUnder.PerformClick()
                End Sub)
        Dim t = App.ResultText().Replace(vbCr, "")
        Assert.Contains("決定クラス：y" & vbLf & "  下近似" & vbLf & "    o1" & vbLf & "  上近似" & vbLf & "    o1, o2, o3", t)
        Assert.Contains("決定クラス：n" & vbLf & "  下近似" & vbLf & "    o4" & vbLf, t)
        ' A decision rule lists its literals in the order of the attributes.
        ' o1 is told from o2 by b = b1 and from o3 by a = a1, so class y has the one rule a1&b1, its
        ' literals in the order of the attributes a, b; the caption names the decision d.
        App.Run(Sub()
                    rough({",d,a,b", "o1,y,a1,b1", "o2,n,a1,b2", "o3,n,a2,b1"})
                    g_frmRough.cmbDClass.Text = "y"
                    g_frmRough.cmdDRule.PerformClick()
                End Sub)
        Assert.Equal("決定ルール条件部  d: y", g_resgridcaption)
        Assert.Equal("1/1", App.ResultCell("a1&b1", 0))
    End Sub

    <Fact>
    Public Sub ParameterDesignGivesTheNominalTheBestSNRatio()
        ' Y = 9, 11: Sm = 200, Ve = 2, SN = 10 log10(99 / 2) = 16.946 dB, sensitivity 10 log10 99 = 19.956.
        App.Run(Sub()
                    Sheet(",e1,e2", "1,9,11", "2,10,10")
                    App.Menu("MAOC_PDesign").PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmPDesign.cmdSet.PerformClick()
                    g_frmPDesign.rdbStatic.Checked = True
                    g_frmPDesign.rdbConst.Checked = True
                    g_frmPDesign.chkNoRect.Checked = True
                    g_frmPDesign.txtError.Text = "2"
                    g_frmPDesign.cmdPDesign.PerformClick()
                End Sub)
        Assert.Equal(16.946, Cell(0, 0), 3)
        Assert.Equal(19.956, Cell(0, 1), 3)
    End Sub
    <Fact>
    Public Sub QCXbarChartSetsItsControlLimits()
        ' rows (9, 11), (10, 12), (11, 9): grand mean 31/3, mean range 2, A2 = 1.880 for n = 2:
        ' UCL = 10.333 + 3.760 = 14.093.
        App.Run(Sub()
                    Sheet(",s1,s2", "1,9,11", "2,10,12", "3,11,9")
                    App.Menu("MAOC_QC").PerformClick()
                    g_frmQC.cmdQGraph.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmQGraph.cmdSet.PerformClick()
                    g_frmQGraph.cmdXbarChart.PerformClick()
                    g_frmResultGraph.Refresh()
                End Sub)
        Assert.DoesNotContain(App.Messages, Function(m) m.Contains("disp_qcchart"))
        Assert.Equal(10.333, CDbl(g_resgraphdata(1, 2)), 3)
        Assert.Equal(14.093, CDbl(g_resgraphdata(1, 3)), 3)
        Assert.Equal(11, CDbl(g_resgraphdata(2, 1)), 3)
    End Sub

    <Fact>
    Public Sub AHPWeighsAConsistentComparison()
        ' C1 : C2 : C3 = 4 : 2 : 1 typed as a consistent pairwise table: weights 0.571, 0.286,
        ' 0.143, lambda max 3, C.I. 0.
        App.Run(Sub()
                    Sheet(",C1,C2,C3", "Goal,1,1,1")
                    App.Menu("M_A_E_AHP").PerformClick()
                    g_frmAHP.cmdCompare.PerformClick()
                    g_frmAHP.cmdPageset.PerformClick()
                    g_frmAHP.cmbField.SelectedIndex = 1
                    Dim g = g_frmGridEdit.grdData
                    Dim t = {"1", "2", "4", "1/2", "1", "2", "1/4", "1/2", "1"}
                    For k = 0 To 8
                        g.CurrentCell = g.Item(k Mod 3, k \ 3)
                        g.CurrentCell.Value = t(k)
                    Next
                    g_frmGridEdit.from_gridcontrol()
                    g_frmAHP.cmdSignif.PerformClick()
                End Sub)
        Assert.Equal(0.571, Cell(0, 0), 3)
        Assert.Equal(0.143, Cell(2, 0), 3)
        Assert.Equal(3, Cell(4, 0), 3)
    End Sub
    <Fact>
    Public Sub AcceptanceSamplingFromASmallLotFollowsTheHypergeometric()
        ' N 12, n 10, c 2. p .21 (3 defective, 9 good): (C(3,1) C(9,9) + C(3,2) C(9,8)) / C(12,10) =
        ' 30/66 = .4545; p .30 (4 and 8): C(4,2) / 66 = .0909; p .40 (5 and 7): 3 defective at least, 0.
        App.Run(Sub()
                    App.Menu("MAOC_QCSampling").PerformClick()
                    g_frmQCSampling.rdbHGeom.Checked = True
                    g_frmQCSampling.txtLot.Text = "12"
                    g_frmQCSampling.txtN.Text = "10"
                    g_frmQCSampling.txtC.Text = "2"
                    g_frmQCSampling.txtP0.Text = "0.21"
                    g_frmQCSampling.txtP1.Text = "0.4"
                    g_frmQCSampling.cmdOC.PerformClick()
                End Sub)
        Assert.Equal({"0.4545", "0.0909", "0.0000"}, {App.ResultCell(21, 1), App.ResultCell(30, 1), App.ResultCell(38, 1)})
        Assert.Contains("生産者危険 α=1-L(p0) 0.5455", App.ResultText())
        Assert.Contains("消費者危険 β=L(p1)　 0.0000", App.ResultText())
    End Sub
End Class
