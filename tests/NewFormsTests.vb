''' <summary>
''' 因子分析, 不良率診断, 抜き取り検査 and 3Dエディット (テスト), each opened from its menu item on
''' the main window. The expected figures were worked by hand.
''' </summary>
Public Class NewFormsTests
    ''' <summary>
    ''' Twenty observations of six variables: "/" ends a row and "," splits its six values, which is
    ''' the form the loop below unpacks.
    ''' </summary>
    Private Const FactorData = "46.6,46.9,43.6,53.5,59.4,55.7/61.3,59.5,48.9,56.5,55.6,54.2/30.3,32.4,39.7,34.1,37.0,34.6/49.5,61.5,54.9,59.5,50.4,49.1/" &
        "50.1,48.4,45.4,44.3,46.2,55.4/44.9,36.3,44.6,58.7,41.1,50.1/51.5,48.0,41.9,46.8,46.7,49.0/63.6,55.4,63.2,50.2,52.1,46.2/" &
        "47.7,31.6,35.9,46.4,52.0,49.2/34.7,28.6,31.1,32.2,33.5,33.2/60.2,55.5,54.3,56.6,45.9,59.4/48.7,55.0,60.9,45.7,54.3,58.8/" &
        "41.0,40.4,42.4,67.7,62.2,67.0/49.3,44.4,41.0,51.0,53.3,44.9/36.8,37.3,47.4,43.7,53.8,42.7/48.6,48.6,46.2,56.4,55.0,57.3/" &
        "51.3,48.9,52.6,55.3,62.1,53.6/46.1,50.8,45.3,48.6,55.8,34.6/41.9,42.4,40.0,55.5,52.2,49.1/69.1,69.3,65.9,52.9,41.6,50.1"

    <Fact>
    Public Sub FactorAnalysisGivesVarimaxLoadingsThatReproduceTheCorrelations()
        Dim rows = FactorData.Split("/"c)
        ' Visual Basic upper bounds are inclusive, so this array is 21 by 7. Row 0 holds the
        ' headers and column 0 the row labels, which leaves rows 1 to 20 and columns 1 to 6 for
        ' the data.
        Dim cells(rows.Length, 6) As String
        For c = 1 To 6 : cells(0, c) = "x" & c : Next
        For r = 1 To rows.Length
            cells(r, 0) = CStr(r)
            ' Sheet row r takes string r - 1, and sheet column c takes value c - 1, so the data
            ' moves one place right of the label column.
            Dim v = rows(r - 1).Split(","c)
            For c = 1 To 6 : cells(r, c) = v(c - 1) : Next
        Next
        ' These are set inside the App.Run lambda and checked after it returns.
        Dim r12 = "", l1 = "", l2 = "", e12 = ""
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmMDIAnalysis.MAMG_Factor.PerformClick()
                    App.ChooseVariables(1, 2, 3, 4, 5, 6)
                    g_frmStm_Factor.cmdSet.PerformClick()
                    g_frmStm_Factor.cmdCorrel.PerformClick()
                    ' This is read now, as the x1–x2 correlation, because the next click puts the
                    ' loadings into the same result grid.
                    r12 = App.ResultCell(0, 1)
                    g_frmStm_Factor.cmdFactor.PerformClick()
                    ' Two factors (eigenvalues of R of 1 or more): x1 to x3 load on 因子1, x4 to x6 on 因子2.
                    Assert.Equal({"0.833", "0.216", "0.741"}, {App.ResultCell(0, 0), App.ResultCell(0, 1), App.ResultCell(0, 2)})
                    ' The third column is the communality. For x4, 0.251^2 + 0.865^2 = 0.811,
                    ' which is 0.812 to rounding; for x1, 0.833^2 + 0.216^2 = 0.741.
                    Assert.Equal({"0.251", "0.865", "0.812"}, {App.ResultCell(3, 0), App.ResultCell(3, 1), App.ResultCell(3, 2)})
                    Assert.Equal({"2.428", "1.888"}, {App.ResultCell(6, 0), App.ResultCell(6, 1)})
                    ' 0.719 is the share of the six variables' total variance that the two factors
                    ' take: (2.428 + 1.888) / 6 = 0.719.
                    Assert.Equal("0.719", App.ResultCell(8, 1))
                    ' The loadings of x1 and x2 are kept as "a,b" text so they can be parsed and
                    ' multiplied once the run is over.
                    l1 = App.ResultCell(0, 0) & "," & App.ResultCell(0, 1)
                    l2 = App.ResultCell(1, 0) & "," & App.ResultCell(1, 1)
                    g_frmStm_Factor.cmdResid.PerformClick()
                    ' After the residual click, cell (0, 1) holds the part of r12 that the
                    ' two-factor model leaves unexplained.
                    e12 = App.ResultCell(0, 1)
                End Sub)
        ' r12 = l11 l21 + l12 l22 + e12: 0.834 = 0.833*0.946 + 0.216*0.221 - 0.002 (to rounding).
        Dim a = l1.Split(","c).Select(AddressOf Val).ToArray(), b = l2.Split(","c).Select(AddressOf Val).ToArray()
        Assert.Equal("0.834", r12)
        Assert.Equal("-0.002", e12)
        ' Each figure is rounded to three places, so the identity holds only to within 0.003.
        Assert.InRange(a(0) * b(0) + a(1) * b(1) + Val(e12) - Val(r12), -0.003, 0.003)
        App.Run(Sub()
                    ' The factor form stays open from the first run, and choosing a single
                    ' variable must make the factor step refuse.
                    App.ChooseVariables(1)
                    g_frmStm_Factor.cmdSet.PerformClick()
                    g_frmStm_Factor.cmdFactor.PerformClick()
                End Sub)
        Assert.Contains("変数を２つ以上選んで下さい。", App.Messages)
    End Sub

    <Fact>
    Public Sub DefectRateDiagnosisFromTheGridTestsEachGroupAndTheirDifference()
        App.Run(Sub()
                    ' No standard rate is typed in this test, yet the hand figures use 0.05, so
                    ' the form must already hold that value.
                    App.TypeSheet(New String(,) {{"", "検査数", "不良数"}, {"A", "200", "16"}, {"B", "150", "6"}, {"C", "250", "20"}})
                    g_frmMDIAnalysis.MAOC_QCClaim.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmQCClaim.cmdSet.PerformClick()
                    g_frmQCClaim.cmdDiag.PerformClick()
                    ' C: 20/250 = 0.08, z = 0.03 / sqrt(0.05*0.95/250) = 2.1764, two-sided p = 0.0295.
                    Assert.Equal({"2.1764", "0.0295", "基準より高い"}, {App.ResultCell(2, 5), App.ResultCell(2, 6), App.ResultCell(2, 7)})
                    ' The grid gains a 合計 row after the groups: 200 + 150 + 250 = 600, 16 + 6 + 20
                    ' = 42, and 42 / 600 = 0.0700.
                    Assert.Equal({"合計", "600", "42", "0.0700"}, {CStr(g_frmResultGrid.grdData.Rows(3).HeaderCell.Value), App.ResultCell(3, 0), App.ResultCell(3, 1), App.ResultCell(3, 2)})
                End Sub)
        ' Pooled 0.07: chi2 = 4/13.02 + 20.25/9.765 + 6.25/16.275 = 2.7650, df 2, p = exp(-chi2/2) = 0.2510.
        Assert.Contains("カイ２乗値　　　2.7650", App.ResultText())
        Assert.Contains("p値　　　　　　 0.2510", App.ResultText())
    End Sub

    <Fact>
    Public Sub DefectRateDiagnosisFromTypedCountsGivesTheIntervalAndPValue()
        App.Run(Sub()
                    g_frmMDIAnalysis.MAOC_QCClaim.PerformClick()
                    ' This switches the input from the grid to the counts typed into txtN, txtD
                    ' and txtP0.
                    g_frmQCClaim.rdbData2.Checked = True
                    g_frmQCClaim.txtN.Text = "200"
                    g_frmQCClaim.txtD.Text = "16"
                    g_frmQCClaim.txtP0.Text = "0.05"
                    g_frmQCClaim.cmdDiag.PerformClick()
                    ' 16/200 = 0.08 ± 1.96*sqrt(0.08*0.92/200) = 0.0424 .. 0.1176; z = 1.9467, p = 0.0516.
                    Assert.Equal({"0.0800", "0.0424", "0.1176", "1.9467", "0.0516", "差なし"},
                                 Enumerable.Range(2, 6).Select(Function(c) App.ResultCell(0, c)).ToArray())
                    ' 250 defects out of 200 inspected must be refused. The exact single message
                    ' checked below also shows that the first diagnosis raised no message.
                    g_frmQCClaim.txtD.Text = "250"
                    g_frmQCClaim.cmdDiag.PerformClick()
                End Sub)
        Assert.Equal({"不良数が検査数を超えています。（入力値）"}, App.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub AcceptanceSamplingDrawsTheBinomialOCCurve()
        App.Run(Sub()
                    g_frmMDIAnalysis.MAOC_QCSampling.PerformClick()
                    g_frmQCSampling.txtN.Text = "50"
                    g_frmQCSampling.txtC.Text = "2"
                    g_frmQCSampling.txtP0.Text = "0.02"
                    g_frmQCSampling.txtP1.Text = "0.1"
                    g_frmQCSampling.rdbBinom.Checked = True
                    g_frmQCSampling.cmdOC.PerformClick()
                    ' L(0.02) = sum over i = 0..2 of C(50,i) 0.02^i 0.98^(50-i) = 0.921572; L(0.10) = 0.111729.
                    Assert.Equal({"0.02", "0.9216"}, {App.ResultCell(2, 0), App.ResultCell(2, 1)})
                    Assert.Equal({"0.10", "0.1117"}, {App.ResultCell(10, 0), App.ResultCell(10, 1)})
                    Assert.NotNull(g_frmResultGraph)
                    Assert.Equal(7, g_graphtype)
                    Assert.Equal(22, g_resgraphrow)
                    ' The producer's risk is 1 - L(0.02) = 1 - 0.921572 = 0.0784.
                    Assert.Contains("生産者危険 α=1-L(p0) 0.0784", App.ResultText())
                    ' c = 60 exceeds n = 50, so the second OC click must be refused with the one
                    ' message checked below.
                    g_frmQCSampling.txtC.Text = "60"
                    g_frmQCSampling.cmdOC.PerformClick()
                End Sub)
        Assert.Equal({"合格判定個数 c は 0 からサンプルの大きさ n までです。"}, App.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub ThreeDEditBuildsTheEnteredShapesAsAModelInTheViewer()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_E_D_3DEdit.PerformClick()
                    ' Each line of twelve numbers is a four-cornered face of a cube with side 100.
                    ' After the blank line, six numbers give a line from (0,0,0) to (0,0,150).
                    g_frm3DEdit.txtData.Text = "0,0,0,100,0,0,100,100,0,0,100,0" & vbCrLf &
                        "0,0,100,100,0,100,100,100,100,0,100,100" & vbCrLf &
                        "0,0,0,100,0,0,100,0,100,0,0,100" & vbCrLf &
                        "0,100,0,100,100,0,100,100,100,0,100,100" & vbCrLf & vbCrLf &
                        "0,0,0,0,0,150"
                    g_frm3DEdit.cmdDisp.PerformClick()
                    Assert.NotNull(g_frmView3D)
                    ' There are five rows, one for each shape, because the blank line adds none.
                    ' The 14 columns fit a count, a second field and twelve coordinates.
                    Assert.Equal({3, 5, 14}, {g_3Dgraphtype, g_3Dgraphrow, g_3Dgraphcol})
                    ' Column 1 is the corner count, 4 for a face, and columns 3 to 14 are the
                    ' corners in the order they were typed.
                    Assert.Equal({4.0, 1, 0, 0, 0, 100, 0, 0, 100, 100, 0, 0, 100, 0}, Enumerable.Range(1, 14).Select(Function(c) CDbl(g_3Dgraphdata(1, c))).ToArray())
                    ' The line keeps its width 1 in column 9.
                    Assert.Equal({2.0, 1, 0, 0, 0, 0, 0, 150, 1}, Enumerable.Range(1, 9).Select(Function(c) CDbl(g_3Dgraphdata(5, c))).ToArray())
                    ' Empty input must give only the 座標 message, which is again checked as the
                    ' run's single message.
                    g_frm3DEdit.txtData.Text = ""
                    g_frm3DEdit.cmdDisp.PerformClick()
                End Sub)
        Assert.Equal({"座標を入力して下さい。"}, App.Messages.ToArray())
    End Sub
End Class
