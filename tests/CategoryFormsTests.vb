''' <summary>
''' 質的データ検定メニュー, 量から質変換 and 離散集計のデータ化, each opened from its menu item. The
''' expected figures were worked by hand.
''' </summary>
Public Class CategoryFormsTests
    ' 男 10 20 30 / 女 25 15 5: row sums 60, 45, column sums 35 each, N = 105; expected 20 and 15.
    ' With Yates' 0.5: 2*9.5²/20 + 0.5²/20 + 2*9.5²/15 + 0.5²/15 = 21.0875, df 2.
    Private Shared ReadOnly Table As String(,) = {{"", "A", "B", "C"}, {"男", "10", "20", "30"}, {"女", "25", "15", "5"}}

    ''' <summary>
    ''' The 3 1 / 1 3 table has row and column sums of 4 each and N = 8, so there are C(8,4) = 70
    ''' tables with those margins, and the one typed has C(4,3)·C(4,1) = 16 of them.
    ''' </summary>
    <Fact>
    Public Sub CategoryMenuOpensEachTestWithItsDataForm()
        App.Run(Sub()
                    ' 3 1 / 1 3: tables as or less likely than 16/70 are a = 0, 1, 3, 4: 34/70 = 0.4857.
                    App.TypeSheet(New String(,) {{"", "効果あり", "効果なし"}, {"処置", "3", "1"}, {"対照", "1", "3"}})
                    ' The category test menu comes first; choosing the data form and two variables
                    ' there is expected to reach each test form opened from it.
                    g_frmMDIAnalysis.M_A_S_C_Menu.PerformClick()
                    g_frmSt_Category.optData2.Checked = True
                    App.ChooseVariables(1, 2)
                    g_frmSt_Category.cmdSet.PerformClick()
                    g_frmSt_Category.cmdC1.PerformClick()
                    g_frmSt_Category.cmdC2.PerformClick()
                    g_frmSt_Category.cmdC3.PerformClick()
                    ' C1 and C3 are expected to open with data option 2, as chosen on the menu,
                    ' and C2 with option 3.
                    Assert.True(g_frmSt_C1.optData2.Checked AndAlso g_frmSt_C2.optData3.Checked AndAlso g_frmSt_C3.optData2.Checked)
                    ' Fisher's test is run on C2, the form whose option differs from the menu's
                    ' choice.
                    g_frmSt_C2.cmdFisher.PerformClick()
                    Assert.Contains("両側確率Ｐ（χ2検定に相当）　0.4857", App.ResultText())
                End Sub)
    End Sub

    <Fact>
    Public Sub QuantityToCategoryMakesClassesThatTheCategoryCountReads()
        Dim scores = {"3", "12", "25", "18", "7", "30", "15", "22"}
        ' Rows 0 to 8 and columns 0 to 1: row 0 holds the variable name and column 0 the record
        ' labels 1 to 8.
        Dim cells(8, 1) As String
        cells(0, 1) = "得点"
        For r = 1 To 8 : cells(r, 0) = CStr(r) : cells(r, 1) = scores(r - 1) : Next
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmGridEdit.MTT_QtoC.PerformClick()
                    ' With no variable chosen, Set and then Run must give the "choose a variable"
                    ' message checked after the run.
                    App.ChooseVariables()
                    g_frmSt_QtoC.cmdSet.PerformClick()
                    g_frmSt_QtoC.cmdRun.PerformClick()
                    App.ChooseVariables(1)
                    g_frmSt_QtoC.cmdSet.PerformClick()
                    g_frmSt_QtoC.rdbEqual.Checked = True
                    g_frmSt_QtoC.optEq1.Checked = True
                    g_frmSt_QtoC.txtInit.Text = "0"
                    ' A class width of 0 must be refused with the message that the width be
                    ' positive, checked after the run.
                    g_frmSt_QtoC.txtDx.Text = "0"
                    g_frmSt_QtoC.cmdRun.PerformClick()
                    ' Starting at 0 with width 10, 25 falls in 20<=x<30 and 30 opens a fourth
                    ' class, 30<=x<40.
                    g_frmSt_QtoC.txtDx.Text = "10"
                    g_frmSt_QtoC.cmdRun.PerformClick()
                    Assert.Equal({"0<=x<10", "10<=x<20", "20<=x<30", "10<=x<20", "0<=x<10", "30<=x<40", "10<=x<20", "20<=x<30"},
                                 Enumerable.Range(0, 8).Select(Function(r) App.ResultCell(r, 0)).ToArray())
                    g_frmResultGrid.M_E_Editor.PerformClick()
                    ' The base category count that follows must find the class labels as variable
                    ' 1, as the headers asserted below show.
                    g_frmMDIAnalysis.M_A_S_CBase.PerformClick()
                    App.ChooseVariables(1)
                    g_frmSt_CBase.cmdSet.PerformClick()
                    g_frmSt_CBase.cmdCont.PerformClick()
                    ' 3, 7 | 12, 18, 15 | 25, 22 | 30.
                    Dim g = g_frmResultGrid.grdData
                    ' Each column header is paired with its count in row 0; the last column is the
                    ' total of all 8 records.
                    Assert.Equal({"0<=x<10=2", "10<=x<20=3", "20<=x<30=2", "30<=x<40=1", "合計=8"}, Enumerable.Range(0, g.ColumnCount).Select(Function(c) g.Columns(c).HeaderText & "=" & App.ResultCell(0, c)).ToArray())
                End Sub)
        Assert.Contains("変数を選択して下さい。", App.Messages)
        Assert.Contains("階級幅は正の値にして下さい。", App.Messages)
    End Sub

    <Fact>
    Public Sub TableToDataGivesOneRecordPerCountWithTheTablesChiSquare()
        ' Counts how many records carry each row-column pair, keyed as "row-column".
        Dim pairs As New Dictionary(Of String, Integer)
        Dim records = 0
        App.Run(Sub()
                    App.TypeSheet(Table)
                    g_frmMDIAnalysis.MASU_ToData.PerformClick()
                    App.ChooseVariables(1, 2, 3)
                    g_frmSt_ToData.cmdSet.PerformClick()
                    g_frmSt_ToData.cmdRun.PerformClick()
                    ' 10 + 20 + 30 + 25 + 15 + 5 = 105 records, one per counted case.
                    records = g_resgridrow
                    For r = 0 To g_frmResultGrid.grdData.RowCount - 1
                        Dim key = App.ResultCell(r, 0) & "-" & App.ResultCell(r, 1)
                        ' A key not yet seen starts at 0, so each record adds exactly one to its
                        ' pair.
                        pairs(key) = If(pairs.ContainsKey(key), pairs(key), 0) + 1
                    Next
                    g_frmResultGrid.M_E_Editor.PerformClick()
                    g_frmMDIAnalysis.M_A_S_C_C2.PerformClick()
                    g_frmSt_C2.optData1.Checked = True
                    ' With option 1 the chi-square reads the 105 records as two variables; it must
                    ' match the statistic worked from the table itself.
                    App.ChooseVariables(1, 2)
                    g_frmSt_C2.cmdSet.PerformClick()
                    g_frmSt_C2.cmdTest.PerformClick()
                    Assert.Contains("χ2統計値　 21.0875", App.ResultText())
                    Assert.Contains("データ数　　105", App.ResultText())
                    ' The table is typed again so that option 3 can test the same counts as a 2×3
                    ' table; both ways must give 21.0875.
                    App.TypeSheet(Table)
                    g_frmSt_C2.optData3.Checked = True
                    App.ChooseVariables(1, 2, 3)
                    g_frmSt_C2.cmdSet.PerformClick()
                    g_frmSt_C2.cmdTest.PerformClick()
                    Assert.Contains("χ2統計値　 21.0875", App.ResultText())
                    ' Column 1 of the shown grid is B, so row 男, column B gets a negative count;
                    ' from_gridcontrol copies the edit into the data before the run.
                    g_frmGridEdit.grdData.Item(1, 0).Value = "-3"
                    g_frmGridEdit.from_gridcontrol()
                    g_frmSt_ToData.cmdRun.PerformClick()
                End Sub)
        Assert.Equal(105, records)
        ' The expected order assumes the records come out row by row, A to C, so each key is first
        ' seen in that order.
        Assert.Equal({"男-A:10", "男-B:20", "男-C:30", "女-A:25", "女-B:15", "女-C:5"}, pairs.Select(Function(p) p.Key & ":" & p.Value).ToArray())
        Assert.Contains("度数は0以上の整数にして下さい。（男,B）", App.Messages)
    End Sub
End Class
