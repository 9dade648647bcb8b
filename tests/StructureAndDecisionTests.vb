''' <summary>
''' 構造分析手法 (パス解析, 共分散構造分析) and the decision / OR jobs that read a structure sheet
''' (システムダイナミクス, デシジョンツリー, リスク分析, KJ法), with オンライン品質工学, バスケット分析, 減色 (its refusal) and
''' the AHP page list: each opened from its menu item, with one figure checked by hand.
''' </summary>
Public Class StructureAndDecisionTests
    ''' <summary>Types a one-sheet grid given as rows of cells split by ",".</summary>
    Private Shared Sub Sheet(ParamArray rows As String())
        App.TypeSheet(App.Table(rows))
    End Sub

    ''' <summary>Adds a sheet (挿入 > シート追加, answering its size dialog) and types the cells into it.</summary>
    Private Shared Sub AddSheet(ParamArray rows As String())
        Dim cells = App.Table(rows)
        App.Dialogs.Enqueue(Sub(f)
                                Dim d = DirectCast(f, frmInsSheet)
                                d.txtRow.Text = CStr(cells.GetLength(0) - 1)
                                d.txtCol.Text = CStr(cells.GetLength(1) - 1)
                                d.cmdRun.PerformClick()
                            End Sub)
        g_frmGridEdit.M_I_PAdd.PerformClick()
        App.TypeCells(cells)
    End Sub

    ''' <summary>The messages of the last step, less the new-sheet question (保存しますか) that 新規作成 asks.</summary>
    Private Shared Function Problems() As String()
        Return App.Messages.Where(Function(m) Not m.Contains("保存しますか")).ToArray()
    End Function

    Private Shared Function Cell(row As Integer, col As Integer) As Double
        Return Double.Parse(App.ResultCell(row, col))
    End Function

    <Fact>
    Public Sub PathAnalysisGivesStandardizedCoefficients()
        ' x -> m, x -> y, m -> y on x = 1..5, m = 2,1,4,3,5, y = 3,4,8,9,13: Sxx = Smm = 10, Sxm = 8,
        ' Syy = 65.2, Sxy = 25, Smy = 23, so x -> m = 0.8, x -> y = (25 - 0.8*23) / (sqrt(652)*0.36)
        ' = 0.718, m -> y = (23 - 0.8*25) / (sqrt(652)*0.36) = 0.326.
        App.Run(Sub()
                    Sheet(",x,m,y", "1,1,2,3", "2,2,1,4", "3,3,4,8", "4,4,3,9", "5,5,5,13")
                    ' the graphic editor's grid layout (グリッド出力): arrows "name;mode;no;start;dest;value"
                    AddSheet(",m,x,y,種類,順番,Left,Top,Width,Height,Value",
                             "m,,,a3;22;2;0;2;,1,0,100,10,60,30,",
                             "x,a1;22;0;1;0;,,a2;22;1;1;2;,1,1,10,100,60,30,",
                             "y,,,,1,2,190,100,60,30,")
                    App.Menu("MAMS_Path").PerformClick()
                    g_frmPath.rdbGrid.Checked = True
                    g_frmPath.cmdPath.PerformClick()
                End Sub)
        Assert.Empty(Problems())
        Assert.StartsWith("a1;22;0;1;0;0.800", gr_data(2, 1))
        Assert.StartsWith("a2;22;1;1;2;0.718", gr_data(2, 3))
        Assert.StartsWith("a3;22;2;0;2;0.326", gr_data(1, 3))
        App.Run(Sub() g_frmPath.cmdDecomp.PerformClick())
        ' pairs in name order (m, x), (m, y), (x, y): x -> y splits r = 0.979 into 0.718 direct and
        ' 0.8 * 0.326 = 0.261 through m.
        Assert.Equal("x->y", CStr(g_resgriddata(3, 0)))
        Assert.Equal(0.9791, CDbl(g_resgriddata(3, 6)), 4)
        Assert.Equal(0.2611, CDbl(g_resgriddata(3, 8)), 4)
    End Sub

    <Fact>
    Public Sub DecisionTreeChoosesTheBetterExpectedValue()
        ' types the tree as a sheet and runs the job on the grid
        Dim decide = Sub(rows As String())
                         App.Run(Sub()
                                     Sheet(rows)
                                     App.Menu("M_A_E_DTree").PerformClick()
                                     g_frmDTree.rdbGrid.Checked = True
                                     g_frmDTree.cmdRun.PerformClick()
                                 End Sub)
                     End Sub
        ' D chooses between the chance node C (0.3 * 100 + 0.7 * 0 = 30) and the constant 20: C, 30.
        decide({",D,C,K1,K2,K3,flag,c7,c8,c9,c10,c11,value",
                "D,,a;0,,,b;0,6,,,,,,",
                "C,,,p;0.3,q;0.7,,17,,,,,,",
                "100,,,,,,9,,,,,,",
                "0,,,,,,9,,,,,,",
                "20,,,,,,9,,,,,,"})
        Assert.Empty(Problems())
        Assert.Contains("C: 30.000 を選択。", App.ResultText())
        ' E's only option leads to the row 30, whose flag cell is empty, so E cannot be evaluated:
        ' the run stops with a message instead of taking E as worth 0 and choosing 20 for D.
        decide({",D,E,K1,K2,flag,c6,c7,c8,c9,c10,value",
                "D,,a;0,b;0,,6,,,,,,",
                "E,,,,c;50,6,,,,,,",
                "20,,,,,9,,,,,,",
                "30,,,,,,,,,,,"})
        Assert.Contains("値の設定ができません。", Problems())
    End Sub

    <Fact>
    Public Sub OnlineQualityEngineeringGivesTheOptimalInterval()
        ' Δ = 10, A = 80, B = 150, C = 1200, D0 = 5, U0 = 1200: optimal measuring interval
        ' sqrt(2*1200*150/80) * 10/5 = 134.164, optimal adjustment limit (3*1200/80 * 25/1200 * 100)^0.25 = 3.112.
        App.Run(Sub()
                    App.Menu("MAOC_QCOnLine").PerformClick()
                    g_frmQCOnLine.txtDelta.Text = "10"
                    g_frmQCOnLine.cmdRun.PerformClick()
                End Sub)
        Assert.Equal(134.164, Cell(0, 1), 3)
        Assert.Equal(3.112, Cell(1, 1), 3)
        ' [0,Δ] with alpha 1.5: RMS^2 = 25*(1+3*2.25)/3 + 301.5*(1+2.25)*25/1200 = 84.997, the
        ' variance the quality loss 80/100*84.997 = 67.998 is taken from, so RMS = 9.219.
        App.Run(Sub()
                    g_frmQCOnLine.rdb0PDelta.Checked = True
                    g_frmQCOnLine.cmdRun.PerformClick()
                End Sub)
        Assert.Equal(67.998, Double.Parse(App.ResultCell("品質損失/個", 0)), 3)
        Assert.Equal(9.219, Double.Parse(App.ResultCell("RMS", 0)), 3)
    End Sub

    <Fact>
    Public Sub SystemDynamicsAccumulatesTheInflow()
        ' stock S = 100 with an inflow valve of 10 per step: after 5 steps S = 150.
        App.Run(Sub()
                    Sheet(",S,IN,type,value", "S,,,6,100", "IN,0;22;0,,18,10")
                    App.Menu("M_A_O_SDynamics").PerformClick()
                    g_frmSDynamics.rdbGrid.Checked = True
                    g_frmSDynamics.txtMaxcount.Text = "5"
                    g_frmSDynamics.cmdInput.PerformClick()
                    g_frmSDynamics.cmbDisp.SelectedIndex = 0
                    g_frmSDynamics.cmdRun.PerformClick()
                End Sub)
        Assert.Empty(Problems())
        Assert.Equal("S", CStr(g_resgraphdata(0, 1)))
        Assert.Equal(150, CDbl(g_resgraphdata(6, 1)), 6)
        ' runs the sheet typed again in the open window
        Dim rerun = Sub()
                        g_frmSDynamics.cmdInput.PerformClick()
                        g_frmSDynamics.cmbDisp.SelectedIndex = 0
                        g_frmSDynamics.cmdRun.PerformClick()
                    End Sub
        ' the same with S at most 120 ("100;;120"): the inflow fills S up to 120 and stops there.
        App.Run(Sub()
                    Sheet(",S,IN,type,value", "S,,,6,100;;120", "IN,0;22;0,,18,10")
                    rerun()
                End Sub)
        Assert.Empty(Problems())
        Assert.Equal({110.0, 120, 120}, {CDbl(g_resgraphdata(2, 1)), CDbl(g_resgraphdata(3, 1)), CDbl(g_resgraphdata(6, 1))})
        ' an inflow formula left open, 10*(: the formula error ends the run and no graph is drawn
        Dim graph = g_frmResultGraph
        App.Run(Sub()
                    Sheet(",S,IN,type,value", "S,,,6,100", "IN,0;22;0,,18,10*(")
                    rerun()
                End Sub)
        Assert.StartsWith("数式エラー", Problems()(0))
        Assert.Same(graph, g_frmResultGraph)
        ' the inflow RK4[COUNT*S|S], S = 100 read through a link, one step of DT 1 at COUNT 1:
        ' k1 = 100, k2 = 1.5*(100+50) = 225, k3 = 1.5*(100+112.5) = 318.75, k4 = 2*(100+318.75) = 837.5,
        ' so S = 100 + (100+450+637.5+837.5)/6 = 437.5.
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "S", "IN", "type", "value"}, {"S", "", "0;32;0", "6", "100"}, {"IN", "0;22;0", "", "18", "RK4[COUNT*S|S]"}})
                    g_frmSDynamics.txtMaxcount.Text = "1"
                    rerun()
                End Sub)
        Assert.Empty(Problems())
        Assert.Equal(437.5, CDbl(g_resgraphdata(2, 1)), 6)
    End Sub

    <Fact>
    Public Sub RiskWhatIfMultipliesThePriceByTheQuantity()
        ' Revenue = Price × Qty with Price 120 and Qty 3: Revenue = 360.
        App.Run(Sub()
                    Sheet(",Price,Qty,Revenue,×,種類,順番,Left,Top,Width,Height,Value",
                          "Price,,,,,6,0,10,100,60,30,",
                          "Qty,,,,,6,1,100,110,60,30,",
                          "Revenue,,,,a0;22;0;2;3;,6,2,50,10,60,30,",
                          "×,a1;22;1;3;0;,a2;22;2;3;1;,,,15,3,50,50,30,30,")
                    AddSheet(",変量値,基準値,最小値,最大値,変動[0/1]", "Price,120,,,,", "Qty,3,,,,")
                    App.Menu("M_A_E_Risk").PerformClick()
                    ' an open graphic editor makes it ask whether to write the diagram to the grid: no
                    If g_frmGraphEdit IsNot Nothing Then App.Answers.Enqueue(DialogResult.Cancel)
                    g_frmRisk.cmdVarOutput.PerformClick()
                End Sub)
        Assert.Equal("Price", CStr(g_resgriddata(1, 0)))
        Assert.Equal("120", CStr(g_resgriddata(1, 1)))
        App.Run(Sub() g_frmRisk.cmdWhatIf.PerformClick())
        Assert.Empty(Problems())
        Assert.Equal("360.00", CStr(g_resgriddata(1, 1)))
    End Sub

    <Fact>
    Public Sub KJOpensTheGraphicEditorWithTheKJPalette()
        App.Run(Sub() App.Menu("M_A_E_KJ").PerformClick())
        Assert.True(g_frmGraphEdit.M_A_KJ.Checked)
        Assert.Equal("トレイ", g_frmGraphEdit.cmdSel1.Text)
    End Sub

    <Fact>
    Public Sub BasketAnalysisTotalsEachBasket()
        ' A 1 + 3 = 4, B 5, C 2: B comes first with 5, then A with 4.
        App.Run(Sub()
                    Sheet(",basket,amount", "1,A,1", "2,B,5", "3,A,3", "4,C,2")
                    App.Menu("MAD_Basket").PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmBasket.cmdSet.PerformClick()
                    g_frmBasket.txtOrder.PerformClick()
                End Sub)
        Assert.Empty(Problems())
        Assert.Equal("B", App.ResultCell(0, 0))
        Assert.Equal(5, Cell(0, 1), 6)
        Assert.Equal("A", App.ResultCell(1, 0))
        Assert.Equal(4, Cell(1, 1), 6)
    End Sub

    <Fact>
    Public Sub ColourReductionBeforeKMeansIsRefused()
        ' 減色表示 pressed before K 平均法 (with 3 groups asked and no 3-group result shown).
        App.Run(Sub()
                    App.Menu("MAD_KMeansColor").PerformClick()
                    g_frmKMeansColor.txtGroup.Text = "3"
                    g_frmKMeansColor.cmdReduce.PerformClick()
                End Sub)
        Assert.Contains("「K 平均法」を先に実行しておいて下さい。", App.Messages)
    End Sub

    <Fact>
    Public Sub StructuralEquationModelFitsTheRegressionPath()
        ' x -> y with error E1 on x = 1..5, y = 3,4,8,9,13 (least squares, standardized): the path
        ' x -> y is r(x, y) = 25 / sqrt(10 * 65.2) = 0.9791 and E1 -> y is sqrt(1 - r^2) = 0.2035.
        App.Run(Sub()
                    Sheet(",x,y", "1,1,3", "2,2,4", "3,3,8", "4,4,9", "5,5,13")
                    AddSheet(",x,y,E1", "x,,b1,", "y,,,", "E1,,e1,")
                    App.Menu("MAMS_SEM").PerformClick()
                    g_frmSEM.rdbGrid.Checked = True
                    g_frmSEM.rdbEst1.Checked = True
                    g_frmSEM.cmdAnalyze.PerformClick()
                    g_frmSEM.cmdPMatrix.PerformClick()
                End Sub)
        Assert.Empty(Problems())
        Assert.Equal(0.9791, Val(g_resgriddata(1, 2)), 3)
        Assert.InRange(Val(g_resgriddata(3, 2)), 0.2025, 0.2045)
        ' 最尤法 on the chain x -> m -> y without x -> y (same data, m = 2,1,4,3,5): the fit is
        ' -ln(1 - r(x,y.m)^2) = -ln(1 - 0.9918^2) = 4.119, chi-square 4 * 4.119 = 16.48 on 1 df, so
        ' p < 0.05 rejects the model.
        App.Run(Sub()
                    Sheet(",x,m,y", "1,1,2,3", "2,2,1,4", "3,3,4,8", "4,4,3,9", "5,5,5,13")
                    AddSheet(",x,m,y,E1,E2", "x,,b1,,,", "m,,,b2,,", "y,,,,,", "E1,,e1,,,", "E2,,,e2,,")
                End Sub)
        App.Run(Sub()
                    g_frmSEM.rdbEst2.Checked = True
                    g_frmSEM.cmdAnalyze.PerformClick()
                    g_frmSEM.cmdEval.PerformClick()
                End Sub)
        Assert.Contains("16.4762", App.ResultText())
        Assert.Contains("Ｐ＜0.05より、構成されたモデルは正しくない。", App.ResultText())
        ' The structure read from the graphic editor while none is open: the message comes from
        ' the program's message strings (g_gobj.gRes).
        App.Run(Sub()
                    If g_frmGraphEdit IsNot Nothing Then g_frmGraphEdit.Dispose()
                    g_frmSEM.rdbGraph.Checked = True
                    g_frmSEM.cmdAnalyze.PerformClick()
                End Sub)
        Assert.Contains("グラフィックエディタが開いていません。", App.Messages)
    End Sub

    <Fact>
    Public Sub AHPOpensOnASheetWithAnAddedRow()
        ' 行追加 leaves the new row without a name; the page list still gets one entry per row.
        App.Run(Sub()
                    Sheet(",C1,C2", "Goal,1,1", "Cost,1,1")
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim d = DirectCast(f, frmInsert)
                                            d.txtInsert.Text = "1"
                                            d.cmdRun.PerformClick()
                                        End Sub)
                    g_frmGridEdit.M_I_RAdd.PerformClick()
                    App.Menu("M_A_E_AHP").PerformClick()
                End Sub)
        Assert.Equal(3, g_rownumber(0))
        Assert.Equal(4, g_frmAHP.cmbField.Items.Count)
    End Sub
End Class
