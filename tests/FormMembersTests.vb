''' <summary>
''' グリッド幅, 量的データ検定メニュー with their result grids, 幾何シミュレーション
''' and 経済時系列分析, each opened from its menu item. The expected figures were worked by hand.
''' </summary>
Public Class FormMembersTests
    ''' <summary>
    ''' Sheet in the layout App.TypeSheet takes: row 0 holds the corner cell and the column names A
    ''' and B, column 0 holds the row names X and Y, so the data are the 2 x 2 block 10, 20, 30, 40.
    ''' </summary>
    Private Shared ReadOnly Table As String(,) = {{"表1", "A", "B"}, {"X", "10", "20"}, {"Y", "30", "40"}}

    <Fact>
    Public Sub GridWidthResizesTheSelectedEditorColumns()
        ' Filled inside the run and checked after App.Run returns; stays Nothing if the run stops
        ' before reading the widths.
        Dim widths As Integer() = Nothing
        App.Run(Sub()
                    App.TypeSheet(Table)
                    Dim g = g_frmGridEdit.grdData
                    ' M_V_Grid opens g_frmGridWidth over the editor, and its txtGridWidth and
                    ' cmdRefresh are used below.
                    g_frmGridEdit.M_V_Grid.PerformClick()
                    ' With nothing selected the first refresh has no range to act on, which gives
                    ' the "出力範囲を指定して下さい。" message checked at the end.
                    g.ClearSelection()
                    g_frmGridWidth.cmdRefresh.PerformClick()
                    ' Item takes (column, row), so these two cells put one selected cell in column
                    ' 0 and one in column 1, and both columns are resized.
                    g.Item(0, 0).Selected = True
                    g.Item(1, 1).Selected = True
                    g_frmGridWidth.txtGridWidth.Text = "12"
                    g_frmGridWidth.cmdRefresh.PerformClick()
                    ' 9 pixels a digit plus 5: 9*12+5 = 113.
                    widths = {g.Columns(0).Width, g.Columns(1).Width}
                    g_frmGridWidth.Close()
                End Sub)
        ' Both columns get the same 113 because the width comes from the typed 12, not from what
        ' the columns hold.
        Assert.Equal({113, 113}, widths)
        Assert.Contains("出力範囲を指定して下さい。", App.Messages)
    End Sub

    <Fact>
    Public Sub QuantitativeMenuChoosesTheTestForGroupsAndForPairs()
        ' Rows 1-5 are group "1" with x = 1..5, rows 6-10 are group "2" with x = r - 3 = 3..7, and
        ' row 0 names the columns g and x.
        Dim groups(10, 2) As String
        groups(0, 1) = "g" : groups(0, 2) = "x"
        For r = 1 To 10
            groups(r, 0) = CStr(r) : groups(r, 1) = If(r <= 5, "1", "2") : groups(r, 2) = CStr(If(r <= 5, r, r - 3))
        Next
        ' b is paired with a = 9 + r = 10..18, which gives the differences listed before the
        ' second assertion.
        Dim b = {9, 6, 12, 10, 12, 11, 16, 11, 20}
        Dim pairs(9, 2) As String
        pairs(0, 1) = "a" : pairs(0, 2) = "b"
        For r = 1 To 9
            pairs(r, 0) = CStr(r) : pairs(r, 1) = CStr(9 + r) : pairs(r, 2) = CStr(b(r - 1))
        Next
        App.Run(Sub()
                    App.TypeSheet(groups)
                    g_frmMDIAnalysis.M_A_S_Q_Menu.PerformClick()
                    ' optData1 is the option set for the grouped sheet and optData3 the one set
                    ' for the paired sheet below; each is set before ChooseVariables and cmdSet.
                    g_frmSt_Quant.optData1.Checked = True
                    App.ChooseVariables(1, 2)
                    g_frmSt_Quant.cmdSet.PerformClick()
                    g_frmSt_Quant.cmdAuto1.PerformClick()
                    ' 1..5 and 3..7: means 3 and 5, pooled variance 2.5, t = 2 with 8 df, two-sided 0.0805.
                    Assert.Equal({"ありとみなす", "ありとみなす", "t 検定", "0.0805"}, Enumerable.Range(0, 4).Select(Function(c) App.ResultCell(0, c)).ToArray())
                    ' The form stays open: the sheet is replaced and the columns are chosen and
                    ' set again before the paired test runs.
                    App.TypeSheet(pairs)
                    g_frmSt_Quant.optData3.Checked = True
                    App.ChooseVariables(1, 2)
                    g_frmSt_Quant.cmdSet.PerformClick()
                    g_frmSt_Quant.cmdAuto2.PerformClick()
                    ' a-b = 1,5,0,3,2,4,0,6,-2: mean 2.1111, sd 2.6194, t = 2.4179 with 8 df, two-sided 0.0420.
                    Assert.Equal({"ありとみなす", "対応のあるt検定", "0.0420"}, Enumerable.Range(0, 3).Select(Function(c) App.ResultCell(0, c)).ToArray())
                End Sub)
    End Sub

    <Fact>
    Public Sub GeometricSimulationBuildsTheCurrentLoopInTheViewer()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_E_P_PSimulation.PerformClick()
                    ' The 12 in the ECURRENT line is the segment count the assertions below
                    ' expect, and &Hff0000 is the colour read back as 16711680.
                    g_frmPSimulation.txtProg.Text = "STARTTIME 0" & vbCrLf & "STOPTIME 50" & vbCrLf &
                        "ECURRENT(cos(2*PI*U),sin(2*PI*U),0),1,&Hff0000,1,12," & vbCrLf & "ball(2*cos(time),2*sin(time),0),0.2,&Hff"
                    ' A viewer left open by another job is closed first, so the wait below sees this run's own.
                    If g_frmView3D IsNot Nothing Then g_frmView3D.Close()
                    g_frmPSimulation.cmdRep.PerformClick()
                    ' Waits at most 60 seconds, pumping messages with DoEvents so the run can
                    ' create the viewer, and stops as soon as g_frmView3D is set.
                    Dim limit = DateTime.Now.AddSeconds(60)
                    Do Until g_frmView3D IsNot Nothing OrElse DateTime.Now > limit
                        Application.DoEvents()
                        Threading.Thread.Sleep(20)
                    Loop
                    ' The run is stopped whether or not the viewer appeared, so a timeout shows up
                    ' as the NotNull failure and not as a run left going.
                    g_frmPSimulation.cmdStop.PerformClick()
                    Assert.NotNull(g_frmView3D)
                    ' The loop in 12 segments (rows 2-13), red; the first from (1,0,0) to (cos 30°, sin 30°, 0).
                    Assert.Equal(13, g_3Dgraphrow)
                    Assert.All(Enumerable.Range(2, 12), Sub(r) Assert.Equal({2.0, 16711680}, {CDbl(g_3Dgraphdata(r, 1)), CDbl(g_3Dgraphdata(r, 2))}))
                    ' Columns 3 to 8 of row 2 hold the start and end of the first segment; 360 /
                    ' 12 = 30 degrees, so the end is (0.866, 0.5, 0).
                    Assert.Equal({1.0, 0, 0, 0.866, 0.5, 0}, Enumerable.Range(3, 6).Select(Function(c) Math.Round(CDbl(g_3Dgraphdata(2, c)), 3)).ToArray())
                End Sub)
    End Sub

    <Fact>
    Public Sub EconomicTimeSeriesFitsTheFirstOrderAutoregression()
        Dim y = {"10", "7", "6.5", "5", "4.8", "4.2", "4.5", "3.9", "4.1", "4", "3.8", "4.2"}
        Dim cells(12, 1) As String
        cells(0, 1) = "y"
        For r = 1 To 12 : cells(r, 0) = CStr(r) : cells(r, 1) = y(r - 1) : Next
        ' Types the sheet (opening the window the first time), chooses the columns, sets the lag and
        ' resets the terms to all of them.
        Dim prepare = Sub(sheet As String(,), open As Boolean, columns As Integer(), lag As String)
                          App.TypeSheet(sheet)
                          If open Then g_frmMDIAnalysis.MAME_ETSeries.PerformClick()
                          App.ChooseVariables(columns)
                          g_frmETSeries.cmdSet.PerformClick()
                          g_frmETSeries.txtMaxLag.Text = lag
                          App.Dialogs.Enqueue(Sub(f)
                                                  Dim s = DirectCast(f, frmStReset)
                                                  s.cmdAll.PerformClick()
                                                  s.cmdOK.PerformClick()
                                              End Sub)
                          g_frmETSeries.cmdReset.PerformClick()
                      End Sub
        App.Run(Sub()
                    ' First pass: opens the window, chooses only y and sets lag 1.
                    prepare(cells, True, {1}, "1")
                    g_frmETSeries.cmdAReg.PerformClick()
                    Assert.Equal("偏回帰係数と検定", g_frmResultGrid.Text)
                    Dim g = g_frmResultGrid.grdData
                    ' Rows are found by their header names (y_1, 切片), so the assertions do not
                    ' depend on the order of rows in the result grid.
                    Dim lag = Enumerable.Range(0, g.RowCount).First(Function(r) CStr(g.Rows(r).HeaderCell.Value) = "y_1")
                    Dim icept = Enumerable.Range(0, g.RowCount).First(Function(r) CStr(g.Rows(r).HeaderCell.Value) = "切片")
                    ' y_t on y_(t-1), 11 pairs: b = Sxy/Sxx = 0.5267, SE 0.0680, t 7.7480, a = 1.9596.
                    Assert.Equal({"0.5267", "0.0680", "7.7480"}, {0, 2, 3}.Select(Function(c) App.ResultCell(lag, c)).ToArray())
                    Assert.Equal("1.9596", App.ResultCell(icept, 0))
                End Sub)
        ' GLS with lag 1 on y over x = 1..20 (Cochrane-Orcutt, worked out aside): phi is fitted to
        ' the residuals of the untransformed model, and the passes settle at b = 0.3001, phi = 0.4933.
        Dim y2 = {"7.8", "7.1", "7.8", "8.1", "9.2", "8", "8.1", "7.9", "7.5", "7.6", "8.1", "8.8", "8.8", "10.2", "10.6", "8.3", "10.9", "11.5", "11.8", "13.2"}
        Dim cells2(20, 2) As String
        cells2(0, 1) = "y" : cells2(0, 2) = "x"
        For r = 1 To 20 : cells2(r, 0) = CStr(r) : cells2(r, 1) = y2(r - 1) : cells2(r, 2) = CStr(r) : Next
        App.Run(Sub()
                    ' Passes False and so reuses the window opened in the first run; chooses y and
                    ' x and sets lag 0.
                    prepare(cells2, False, {1, 2}, "0")
                    g_frmETSeries.txtGLS.Text = "1"
                    g_frmETSeries.cmdGLS.PerformClick()
                    ' Row 3's header must start with "収束" before the fitted values are read.
                    Assert.StartsWith("収束", CStr(g_frmResultGrid.grdData.Rows(3).HeaderCell.Value))
                    ' Here ResultCell takes a row name; both values are compared to 4 decimals.
                    Assert.Equal(0.3001, CDbl(App.ResultCell("x", 0)), 4)
                    Assert.Equal(0.4933, CDbl(App.ResultCell("Φ1", 0)), 4)
                End Sub)
    End Sub
End Class
