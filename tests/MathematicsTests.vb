''' <summary>
''' 分析 > 数学: each job opened from its menu item on the main window; figures worked by hand.
''' </summary>
Public Class MathematicsTests
    <Fact>
    Public Sub MatrixCalculationGivesDeterminantInverseAndEigenvalues()
        ' The results are copied into locals inside the run, so the assertions below check them
        ' only after App.Run has returned.
        Dim det = "", inv As String() = Nothing, ev As String() = Nothing
        App.Run(Sub()
                    ' Each matrix is a label cell such as A= in column c1 with its elements to the
                    ' right, row by row; the blank row 3 separates A = [4 1; 2 3] from B = [2 1; 1
                    ' 2].
                    App.TypeSheet(New String(,) {{"", "c1", "c2", "c3"}, {"1", "A=", "4", "1"}, {"2", "", "2", "3"}, {"3", "", "", ""},
                                                 {"4", "B=", "2", "1"}, {"5", "", "1", "2"}})
                    g_frmMDIAnalysis.M_A_T_Matrix.PerformClick()
                    ' The expression names the matrix as lower-case a while the sheet labels it
                    ' A=, and the test still expects A's determinant of 10.
                    g_frmMatrix.txtExpression.Text = "mdet(a)"
                    g_frmMatrix.cmdRep.PerformClick()
                    det = App.ResultCell(0, 0)
                    g_frmMatrix.txtExpression.Text = "minv(A)"
                    g_frmMatrix.cmdRep.PerformClick()
                    ' A 2 x 2 result comes back as a grid of cells read row-major here, so the
                    ' four values are row 0 then row 1 of the inverse.
                    inv = {App.ResultCell(0, 0), App.ResultCell(0, 1), App.ResultCell(1, 0), App.ResultCell(1, 1)}
                    g_frmMatrix.txtExpression.Text = "mival(B)"
                    g_frmMatrix.cmdRep.PerformClick()
                    ' The eigenvalues are read from the same 2 x 2 block as the inverse, so they
                    ' are expected on its diagonal with zeros elsewhere.
                    ev = {App.ResultCell(0, 0), App.ResultCell(0, 1), App.ResultCell(1, 0), App.ResultCell(1, 1)}
                End Sub)
        ' det = 4*3 - 1*2 = 10; inverse = (1/10)[3 -1; -2 4]; eigenvalues of [2 1; 1 2] are 3 and 1.
        Assert.Equal("10.0000", det)
        Assert.Equal({"0.3000", "-0.1000", "-0.2000", "0.4000"}, inv)
        ' The larger eigenvalue, 3, is expected in the top-left cell and 1 in the bottom-right.
        Assert.Equal({"3.0000", "0.0000", "0.0000", "1.0000"}, ev)
    End Sub

    <Fact>
    Public Sub SimpleCalculationEvaluatesTheTypedExpression()
        ' opens the job, types the expression, calculates and gives the result shown
        Dim calc = Function(expression As String)
                       ' Each call reopens the job from the menu, so every expression starts on
                       ' the form as the menu leaves it.
                       g_frmMDIAnalysis.M_A_T_ECalc.PerformClick()
                       g_frmECalc.txtCalc.Text = expression
                       g_frmECalc.cmdCalc.PerformClick()
                       ' Val reads the leading number of the result text, so the asserts compare
                       ' doubles rather than formatted strings.
                       Return Val(g_frmECalc.txtResult.Text)
                   End Function
        App.Run(Sub()
                    ' 1024 + 4
                    Assert.Equal(1028.0, calc("2^10+16^0.5"))
                End Sub)
        ' a minus after a number in E notation subtracts: (0.0015 - 1) * 1000
        App.Run(Sub() Assert.Equal(-998.5, calc("(1.5E-3-1)*1000")))
    End Sub

    <Fact>
    Public Sub EquationSolverFindsBothRealRoots()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_T_Solver.PerformClick()
                    g_frmSolver.txtEquation.Text = "x^2-2=0"
                    ' a fixed seed, so that the random starts are the same in every run
                    g_frmSolver.chkSeed.Checked = False
                    g_frmSolver.txtSeed.Text = "1"
                    ' OrderBy with Val sorts the two cells numerically, so the negative root
                    ' always comes first whichever one the random search finds first.
                    g_frmSolver.cmdEquation.PerformClick()
                    ' x = -sqrt(2), sqrt(2), searched from random starts in -10..10, so found in either order
                    Assert.Equal({"-1.4142", "1.4142"}, {App.ResultCell(0, 0), App.ResultCell(0, 1)}.OrderBy(Function(v) Val(v)))
                End Sub)
    End Sub

    <Fact>
    Public Sub GraphOfOneVariableGivesXInterceptsAndTheMinimum()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_T_G_Func.PerformClick()
                    g_frmFunc.txtFunc.Text = "x^2-3"
                    ' The x intercepts fill row 0 across its columns, and the extremum button then
                    ' writes x, y and the kind down column 0.
                    g_frmFunc.cmdXValue.PerformClick()
                    ' x^2 - 3 = 0 at x = -sqrt(3), sqrt(3)
                    Assert.Equal({"-1.7321", "1.7321"}, {App.ResultCell(0, 0), App.ResultCell(0, 1)})
                    g_frmFunc.cmdExtValue.PerformClick()
                    ' (x^2 - 3)' = 2x = 0 at x = 0, where y = -3 is a minimum
                    Assert.Equal({"0.0000", "-3.0000", "極小"}, {App.ResultCell(0, 0), App.ResultCell(1, 0), App.ResultCell(2, 0)})
                End Sub)
    End Sub

    <Fact>
    Public Sub DefiniteIntegralOfSineOverZeroToPiIsTwo()
        App.Run(Sub()
                    g_frmMDIAnalysis.MATI_Integral.PerformClick()
                    g_frmIntegral.txtIntegrand.Text = "sin(x)"
                    g_frmIntegral.txtMin1.Text = "0"
                    g_frmIntegral.txtMax1.Text = "pi"
                    ' The value is shown with four decimals, so the integral 2 is expected as
                    ' 2.0000.
                    g_frmIntegral.cmdCalc.PerformClick()
                    ' [-cos x] from 0 to pi = 2
                    Assert.Equal("2.0000", g_frmIntegral.txtValue.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub FourierSeriesGivesTheCoefficientsOfOneMinusXToTheFourth()
        App.Run(Sub()
                    g_frmMDIAnalysis.MAT_Fourier.PerformClick()
                    g_frmFourier.txtFunc.Text = "1-x^4"
                    g_frmFourier.txtAval.Text = "-1"
                    g_frmFourier.txtBval.Text = "1"
                    ' Row 1 is the first harmonic: its first cell is expected to read 3.1416,
                    ' which is 2*pi divided by the interval length 1 - (-1) = 2, followed by a1
                    ' and b1.
                    g_frmFourier.cmdResult.PerformClick()
                    ' a0 = integral of 1-x^4 over [-1,1] = 2 - 2/5 = 1.6; a1 = 8/pi^2 - 48/pi^4 = 0.3178; b1 = 0 (even function)
                    Assert.Equal({"1.6000", "3.1416", "0.3178", "0.0000"}, {App.ResultCell(0, 1), App.ResultCell(1, 0), App.ResultCell(1, 1), App.ResultCell(1, 2)})
                End Sub)
    End Sub

    <Fact>
    Public Sub RecurrenceGivesTwoToTheNMinusOne()
        App.Run(Sub()
                    g_frmMDIAnalysis.MAT_Recurrence.PerformClick()
                    g_frmRecurrence.txtForm1.Text = "2*@a(m-1)+1"
                    g_frmRecurrence.txtA1.Text = "1"
                    g_frmRecurrence.rdbNone.Checked = True
                    ' Row m - 1 holds a(m), so row 0 is a(1) = 1, row 1 is a(2) = 3 and row 5 is
                    ' a(6) = 63, each shown with three decimals.
                    g_frmRecurrence.cmdRun.PerformClick()
                    ' a(1) = 1, a(m) = 2a(m-1) + 1 gives a(m) = 2^m - 1: a(6) = 63
                    Assert.Equal({"1.000", "3.000", "63.000"}, {App.ResultCell(0, 0), App.ResultCell(1, 0), App.ResultCell(5, 0)})
                End Sub)
    End Sub

    <Fact>
    Public Sub ParametricIntegralWithoutItsRangeSaysSo()
        App.Run(Sub()
                    g_frmMDIAnalysis.MATI_IntegralR.PerformClick()
                    ' Calculating with no range typed is expected to give a message rather than a
                    ' result.
                    g_frmIntegralR.cmdCalc.PerformClick()
                End Sub)
        ' Contains rather than Equal, so other messages raised along the way do not fail the test.
        Assert.Contains("積分領域を入力して下さい。", App.Messages)
    End Sub
    <Fact>
    Public Sub FourierSeriesGraphClearedByCLScalesYItself()
        App.Run(Sub()
                    g_frmMDIAnalysis.MAT_Fourier.PerformClick()
                    g_frmFourier.txtFunc.Text = "1-x^4"
                    g_frmFourier.txtAval.Text = "-1"
                    g_frmFourier.txtBval.Text = "1"
                    g_frmFourier.txtMiny.Text = "0"
                    g_frmFourier.txtMaxy.Text = "1"
                    g_frmFourier.txtMesy.Text = "0.5"
                    ' CL blanks the y range typed just above, so none of 0, 1 or 0.5 should reach
                    ' the graph.
                    g_frmFourier.cmdCL.PerformClick()
                    g_frmFourier.cmdGraph.PerformClick()
                    ' the y range is left blank, which the graph takes as automatic (the -9.99999999E+99 marker)
                    Assert.Equal(-9.99999999E+99, g_double(1))
                    Assert.True(g_frmResultGraph.Visible)
                End Sub)
        Assert.Empty(App.Messages)
    End Sub
    <Fact>
    Public Sub DefiniteIntegralGraphShadesTheTypedRange()
        App.Run(Sub()
                    g_frmMDIAnalysis.MATI_Integral.PerformClick()
                    g_frmIntegral.txtIntegrand.Text = "sin(x)"
                    g_frmIntegral.txtMin1.Text = "0"
                    g_frmIntegral.txtMax1.Text = "pi"
                    g_frmIntegral.rdbds.Checked = True
                    ' The integral form's graph button hands the integrand and the range to the
                    ' one-variable graph form, whose own button then draws the graph.
                    g_frmIntegral.cmdGraph.PerformClick()
                    g_frmFunc.cmdGraph.PerformClick()
                    ' the area is shaded from 0 to pi, the limits rounded to three decimals
                    Assert.Equal({1, 0.0, 3.142}, {CDbl(g_frmResultGraph.integral), g_frmResultGraph.integmin1, g_frmResultGraph.integmax1})
                End Sub)
        ' No messages are expected anywhere in the hand-over from the integral form to the graph.
        Assert.Empty(App.Messages)
    End Sub
End Class
