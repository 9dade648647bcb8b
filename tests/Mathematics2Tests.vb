''' <summary>
''' 分析 > 数学, the graph jobs and the rest: each job opened from its menu item on the main window;
''' figures worked by hand.
''' </summary>
Public Class Mathematics2Tests
    <Fact>
    Public Sub GraphOfOneVariableDrawsTheCurve()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_T_G_Func.PerformClick()
                    g_frmFunc.txtFunc.Text = "x^2-3"
                    g_frmFunc.cmdGraph.PerformClick()
                    ' 1000 steps over -3..3: the first sample is x = -3, y = 9 - 3 = 6
                    Assert.Equal({-3.0, 6.0}, {CDbl(g_resgraphdata(1, 0)), CDbl(g_resgraphdata(1, 1))})
                    Assert.True(g_frmResultGraph.Visible)
                End Sub)
        Assert.Empty(App.Messages)
    End Sub

    <Fact>
    Public Sub GraphOfTwoVariablesSamplesTheSurface()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_T_G_Func3D.PerformClick()
                    g_frmFunc3D.txtFunc.Text = "sin(x)+cos(y)"
                    g_frmFunc3D.cmdGraph.PerformClick()
                    ' 30 steps over -3..3 each way: sin(-3) + cos(-3) = -0.1411 - 0.9900 = -1.1311; sample 16 is (0, 0), where the sum is 1
                    Assert.Equal(-1.1311, CDbl(g_3Dgraphdata(1, 1)), 4)
                    Assert.Equal(1.0, CDbl(g_3Dgraphdata(16, 16)), 6)
                    Assert.True(g_frmView3D.Visible)
                End Sub)
        Assert.Empty(App.Messages)
        ' three functions on 4 divisions: three layers of 4 x 4 patches, 48 rows in 描画データ
        App.Run(Sub()
                    g_frmFunc3D.txtFunc.Text = "x+y" & vbCrLf & "x-y" & vbCrLf & "x*y"
                    g_frmFunc3D.txtDiv.Text = "4"
                    g_frmFunc3D.cmdGraph.PerformClick()
                    g_frmView3D.pctGraph.Refresh()
                    g_frmView3D.M_E_Data.PerformClick()
                End Sub)
        Assert.Empty(App.Messages)
        Assert.Equal(48, g_frmResultGrid.grdData.RowCount)
    End Sub

    <Fact>
    Public Sub ParametricCurveDrawsTheEllipse()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_T_G_FuncR.PerformClick()
                    g_frmFuncR.txtFunc.Text = "3*cos(u)" & vbCrLf & "2*sin(u)"
                    g_frmFuncR.cmdGraph.PerformClick()
                    ' u from 0 to 2*pi in 100 steps: sample 26 is u = pi/2, the point (0, 2)
                    Assert.Equal(0.0, CDbl(g_resgraphdata(26, 1)), 6)
                    Assert.Equal(2.0, CDbl(g_resgraphdata(26, 2)), 6)
                End Sub)
        Assert.Empty(App.Messages)
    End Sub

    <Fact>
    Public Sub ImplicitCurveLiesOnTheCircle()
        App.Run(Sub()
                    g_frmMDIAnalysis.MATG_Func2D.PerformClick()
                    g_frmFuncI2D.txtFunc.Text = "x^2+y^2=9"
                    g_frmFuncI2D.cmdGraph.PerformClick()
                    ' every point found lies on x^2 + y^2 = 9
                    Dim x = CDbl(g_resgraphdata(1, 1)), y = CDbl(g_resgraphdata(1, 2))
                    Assert.Equal(9.0, x * x + y * y, 2)
                End Sub)
        Assert.Empty(App.Messages)
    End Sub

    <Fact>
    Public Sub ImplicitSurfaceLiesOnTheTorus()
        App.Run(Sub()
                    g_frmMDIAnalysis.MATG_FuncI3D.PerformClick()
                    g_frmFuncI3D.txtFunc.Text = "((x^2+y^2)^0.5-2)^2+z^2=1"
                    g_frmFuncI3D.cmdGraph.PerformClick()
                    ' a vertex of the first facet lies near (sqrt(x^2 + y^2) - 2)^2 + z^2 = 1 (a 0.2 grid)
                    Dim x = CDbl(g_3Dgraphdata(1, 3)), y = CDbl(g_3Dgraphdata(1, 4)), z = CDbl(g_3Dgraphdata(1, 5))
                    Assert.Equal(1.0, (Math.Sqrt(x * x + y * y) - 2) ^ 2 + z * z, 1)
                    Assert.True(g_frmView3D.Visible)
                End Sub)
        Assert.Empty(App.Messages)
    End Sub

    <Fact>
    Public Sub ParametricSurfaceLiesOnTheSphere()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_T_G_FuncR3D.PerformClick()
                    g_frmFuncR3D.txtFunc.Text = "sin(u)*cos(v)" & vbCrLf & "sin(u)*sin(v)" & vbCrLf & "cos(u)"
                    g_frmFuncR3D.cmdGraph.PerformClick()
                    ' u in 0..pi, v in 0..2*pi: every vertex has x^2 + y^2 + z^2 = 1
                    Dim x = CDbl(g_3Dgraphdata(40, 6)), y = CDbl(g_3Dgraphdata(40, 7)), z = CDbl(g_3Dgraphdata(40, 8))
                    Assert.Equal(1.0, x * x + y * y + z * z, 6)
                End Sub)
        Assert.Empty(App.Messages)
    End Sub

    <Fact>
    Public Sub InequalityGraphFillsTheRegion()
        App.Run(Sub()
                    g_frmMDIAnalysis.MATG_Inequality.PerformClick()
                    g_frmInequality.cmdRep.PerformClick()
                End Sub)
        Assert.Empty(App.Messages)
        ' default: [(x-1)^2+y^2<=4 | (x+1)^2+y^2<=4] & ![y<=x^2-1] on -4..4; (0, 1) is inside, (0, -2.5) outside
        Dim n = g_bmp.Width
        Assert.Equal(Drawing.Color.Yellow.ToArgb(), g_bmp.GetPixel(n \ 2 + 2, n - n * 5 \ 8).ToArgb())
        Assert.Equal(Drawing.Color.White.ToArgb(), g_bmp.GetPixel(n \ 2 + 2, n - n * 3 \ 16).ToArgb())
    End Sub

    <Fact>
    Public Sub SumOfAGeometricSeriesAndItsGraph()
        App.Run(Sub()
                    g_frmMDIAnalysis.MAT_SumCalc.PerformClick()
                    g_frmSumCalc.txtForm1.Text = "0.5^k"
                    g_frmSumCalc.cmdResult1.PerformClick()
                    ' row k = 3: the extra function 1 and the sum 0.5 + 0.25 + 0.125 = 0.875
                    Assert.Equal({"1.000000", "0.875000"}, {App.ResultCell(2, 0), App.ResultCell(2, 1)})
                    g_frmSumCalc.cmdGraph1.PerformClick()
                    Assert.True(g_frmResultGraph.Visible)
                End Sub)
        Assert.Empty(App.Messages)
    End Sub

    <Fact>
    Public Sub DifferentialEquationSolutionAtOne()
        ' opens the job, loads the equation, solves it and shows the solution
        Dim solve = Sub(equation As String)
                        g_frmMDIAnalysis.M_A_T_DiffEq.PerformClick()
                        g_frmDiffEq.txtEquation.Text = equation
                        g_frmDiffEq.cmdLoad.PerformClick()
                        g_frmDiffEq.cmdISolve.PerformClick()
                        g_frmDiffEq.cmdIDisp.PerformClick()
                    End Sub
        App.Run(Sub()
                    solve("dif1(y,x)+y-sin(x)=0" & vbCrLf & "@y=5")
                    ' y' + y = sin x, y(0) = 5: y = (sin x - cos x)/2 + 5.5 e^-x, y(1) = 0.1506 + 2.0233 = 2.1739 (x = 1 is sample 101 of 0..10)
                    Assert.Equal(1.0, CDbl(g_resgraphdata(101, 1)), 6)
                    Assert.Equal(2.1739, CDbl(g_resgraphdata(101, 2)), 4)
                End Sub)
        Assert.Empty(App.Messages)
        App.Run(Sub()
                    solve("dif1(y,x)-1=0")
                    ' no @ line: y starts at 0, and y' = 1 gives y(1) = 1 (sample 101 of 0..10)
                    Assert.Equal(1.0, CDbl(g_resgraphdata(101, 2)), 6)
                End Sub)
        Assert.Empty(App.Messages)
    End Sub

    <Fact>
    Public Sub PlaneParametricIntegralGivesTheDiscAreaAndTheCircumference()
        App.Run(Sub()
                    g_frmMDIAnalysis.MATI_IntegralR.PerformClick()
                    g_frmIntegralR.txtIntegrand.Text = "cos(u)" & vbCrLf & "sin(u)"
                    g_frmIntegralR.txtMin1.Text = "0"
                    g_frmIntegralR.txtMax1.Text = "2*pi"
                    g_frmIntegralR.rdbds.Checked = True
                    g_frmIntegralR.cmdCalc.PerformClick()
                    ' unit circle: area pi, length 2*pi
                    Assert.Equal("3.1416", g_frmIntegralR.txtValue.Text)
                    g_frmIntegralR.rdbdl.Checked = True
                    g_frmIntegralR.cmdCalc.PerformClick()
                    Assert.Equal("6.2832", g_frmIntegralR.txtValue.Text)
                    ' グラフ hands the curve to the parametric graph form, which draws it
                    g_frmIntegralR.cmdGraph.PerformClick()
                    g_frmFuncR.cmdGraph.PerformClick()
                    Assert.Equal(1.0, CDbl(g_resgraphdata(1, 1)), 6)
                End Sub)
        Assert.Empty(App.Messages)
    End Sub

    <Fact>
    Public Sub SpaceParametricIntegralGivesTheHelixLength()
        ' opens the job and types the three coordinates and the range of u, from 0
        Dim enter = Sub(integrand As String, maxU As String)
                        g_frmMDIAnalysis.MATI_IntegralR3D.PerformClick()
                        g_frmIntegralR3D.txtIntegrand.Text = integrand
                        g_frmIntegralR3D.txtMin1.Text = "0"
                        g_frmIntegralR3D.txtMax1.Text = maxU
                    End Sub
        App.Run(Sub()
                    enter("cos(u)" & vbCrLf & "sin(u)" & vbCrLf & "u", "2*pi")
                    g_frmIntegralR3D.rdbdl.Checked = True
                    g_frmIntegralR3D.cmdCalc.PerformClick()
                    ' one turn of the helix (cos u, sin u, u): 2*pi*sqrt(2) = 8.8858
                    Assert.Equal(8.8858, Val(g_frmIntegralR3D.txtValue.Text), 3)
                    ' グラフ hands the curve to the 3D parametric graph form
                    g_frmIntegralR3D.cmdGraph.PerformClick()
                    g_frmFuncR3D.cmdGraph.PerformClick()
                    Assert.True(g_frmView3D.Visible)
                End Sub)
        Assert.Empty(App.Messages)
        App.Run(Sub()
                    enter("sin(u)*cos(v)" & vbCrLf & "sin(u)*sin(v)" & vbCrLf & "1-cos(u)", "pi")
                    g_frmIntegralR3D.txtMin2.Text = "0"
                    g_frmIntegralR3D.txtMax2.Text = "2*pi"
                    g_frmIntegralR3D.rdbdv.Checked = True
                    g_frmIntegralR3D.cmdCalc.PerformClick()
                    ' the unit sphere about (0, 0, 1) touches the origin at u = 0: volume 4*pi/3 = 4.19
                    Assert.Equal(4.19, Val(g_frmIntegralR3D.txtValue.Text), 2)
                End Sub)
        Assert.Empty(App.Messages)
    End Sub

    <Fact>
    Public Sub OldNonlinearLeastSquaresFitsAStraightLine()
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "y", "x"}, {"1", "3", "1"}, {"2", "5", "2"}, {"3", "7", "3"}, {"4", "9", "4"}, {"5", "11", "5"}})
                    g_frmMDIAnalysis.MAT_MSquare.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmMSquare.cmdSet.PerformClick()
                    g_frmMSquare.txtData.Text = "a*x+b"
                    g_frmMSquare.cmdMinSquare.PerformClick()
                    ' y = 2x + 1 exactly
                    Assert.Equal({"2.0000", "1.0000"}, {App.ResultCell(0, 0), App.ResultCell(1, 0)})
                    g_frmMSquare.cmdScat.PerformClick()
                    Assert.True(g_frmResultGraph.Visible)
                End Sub)
    End Sub

    <Fact>
    Public Sub GeometricAnimationsDrawTheBall()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_T_A_Anim2D.PerformClick()
                    g_frmGeoAnim2D.cmdRep.PerformClick()
                    ' the view opens on the first tick of the animation timer
                    For i = 1 To 40
                        Application.DoEvents()
                        Threading.Thread.Sleep(50)
                    Next
                    ' the default program ball (cos(time),sin(time)),0.3,&Hff: a ball (-1) of colour &Hff = 255
                    ' and size 0.3 on the unit circle
                    Dim d = g_2Dgraphdata
                    Assert.Equal({-1.0, 255, 0.3, 1.0}, {CDbl(d(1, 1)), CDbl(d(1, 2)), Math.Round(CDbl(d(1, 5)), 4), Math.Round(Math.Sqrt(CDbl(d(1, 3)) ^ 2 + CDbl(d(1, 4)) ^ 2), 4)})
                    g_frmGeoAnim2D.cmdStop.PerformClick()
                    ' 座標軸[ON/OFF] changes the drawn view
                    g_frmView2D.M_E_Copy.PerformClick()
                    Dim before = DirectCast(g_frmView2D.pctGraph.Image, Drawing.Bitmap)
                    g_frmView2D.M_V_Axis.PerformClick()
                    g_frmView2D.M_E_Copy.PerformClick()
                    Dim after = DirectCast(g_frmView2D.pctGraph.Image, Drawing.Bitmap)
                    Assert.Contains(Enumerable.Range(0, before.Width * before.Height), Function(p) before.GetPixel(p Mod before.Width, p \ before.Width) <> after.GetPixel(p Mod before.Width, p \ before.Width))
                    ' コピー hands the drawn view to ３Ｄフォトメーカー's 貼付 at the view's size
                    g_frmMDIAnalysis.M_A_E_D_Photo3D.PerformClick()
                    g_frmPhoto3D.cmdPaste1.PerformClick()
                    Assert.Equal(g_frmView2D.pctGraph.Size, g_frmPhoto3D.pctFile1.Image.Size)
                    g_frmMDIAnalysis.M_A_T_A_Anim3D.PerformClick()
                    g_frmGeoAnim3D.cmdRep.PerformClick()
                    ' the view opens on the first tick of the animation timer
                    For i = 1 To 40
                        Application.DoEvents()
                        Threading.Thread.Sleep(50)
                    Next
                    ' ball(2*cos(time),2*sin(time),0),0.2,&Hff: size 0.2 on the circle of radius 2 at z = 0
                    d = g_3Dgraphdata
                    Assert.Equal({-1.0, 255, 0, 0.2, 2.0}, {CDbl(d(1, 1)), CDbl(d(1, 2)), CDbl(d(1, 5)), Math.Round(CDbl(d(1, 6)), 4), Math.Round(Math.Sqrt(CDbl(d(1, 3)) ^ 2 + CDbl(d(1, 4)) ^ 2), 4)})
                    g_frmGeoAnim3D.cmdStop.PerformClick()
                    ' a sphere, function and surface of one quad each, coloured image20 (no such image: palette
                    ' colour (20 + 8) Mod 16 = 12, red = &HFF0000), that start at time 0.5 get their colour once
                    ' they show
                    g_frmGeoAnim3D.txtProg.Text = String.Join(vbCrLf, "ball(0,0,0),0.2,&Hff", "starttime 0.5", "spher(0,0,0),1,image20,0,0,0,1,1", "func z=0,image20,-1,-1,1,1,1", "param2(u,v,0),image20,1,1")
                    g_frmGeoAnim3D.cmdRep.PerformClick()
                    For i = 1 To 40
                        Application.DoEvents()
                        Threading.Thread.Sleep(50)
                    Next
                    d = g_3Dgraphdata
                    Assert.Equal({4.0, 16711680, 4, 16711680, 4, 16711680}, {CDbl(d(2, 1)), CDbl(d(2, 2)), CDbl(d(3, 1)), CDbl(d(3, 2)), CDbl(d(4, 1)), CDbl(d(4, 2))})
                    g_frmGeoAnim3D.cmdStop.PerformClick()
                End Sub)
        Assert.Empty(App.Messages)
        ' The image chosen for the animation stays after a reset that is not confirmed.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "selimage-" & Guid.NewGuid().ToString("N") & ".jpg")
        Using b As New System.Drawing.Bitmap(8, 6)
            b.Save(file, System.Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim width = 0
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_T_A_Anim2D.PerformClick()
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim s = DirectCast(f, frmSelImage)
                                            App.PickFile(s.OpenFileDialog1, file)
                                            s.cmdSelect.PerformClick()
                                            s.cmdOK.PerformClick()
                                        End Sub)
                    g_frmGeoAnim2D.cmdImage.PerformClick()
                    ' リセット, then the dialog is closed without OK: the chosen image stays usable.
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim s = DirectCast(f, frmSelImage)
                                            s.cmdReset.PerformClick()
                                            s.Close()
                                        End Sub)
                    g_frmGeoAnim2D.cmdImage.PerformClick()
                    width = g_image(0).Width
                End Sub)
        Assert.Equal(1, g_maximage)
        Assert.Equal(8, width)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ExtremaOfTwoVariablesFindTheMinimumAndTheSaddle()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_T_G_Func3D.PerformClick()
                    g_frmFunc3D.txtFunc.Text = "x^2+2*y^2"
                    g_frmFunc3D.cmdExtValue.PerformClick()
                    ' gradient (2x, 4y) = 0 only at (0, 0); the Hessian diag(2, 4) is positive: a minimum of 0
                    Assert.Equal({"0.0000", "0.0000", "0.0000", "極小"}, {App.ResultCell(0, 0), App.ResultCell(1, 0), App.ResultCell(2, 0), App.ResultCell(3, 0)})
                    g_frmFunc3D.txtFunc.Text = "x^2-y^2"
                    g_frmFunc3D.cmdExtValue.PerformClick()
                    ' Hessian diag(2, -2): eigenvalues of both signs at (0, 0)
                    Assert.Equal({"0.0000", "0.0000", "鞍点"}, {App.ResultCell(0, 0), App.ResultCell(1, 0), App.ResultCell(3, 0)})
                End Sub)
        Assert.Empty(App.Messages)
    End Sub
    <Fact>
    Public Sub ImplicitCurveRangeButtonsResetAndClearTheAxes()
        App.Run(Sub()
                    g_frmMDIAnalysis.MATG_Func2D.PerformClick()
                    g_frmFuncI2D.txtFunc.Text = "x^2+y^2=9"
                    g_frmFuncI2D.txtMinx.Text = "0"
                    g_frmFuncI2D.txtMaxy.Text = "1"
                    g_frmFuncI2D.cmdClear.PerformClick()
                    g_frmFuncI2D.cmdGraph.PerformClick()
                    ' ±3 puts both axes back to -3..3, step 1
                    Assert.Equal({-3.0, 3.0, 1.0, -3.0, 3.0, 1.0}, {g_axisdata.xmin, g_axisdata.xmax, g_axisdata.xdiv, g_axisdata.ymin, g_axisdata.ymax, g_axisdata.ydiv})
                    g_frmFuncI2D.cmdCL.PerformClick()
                    g_frmFuncI2D.cmdGraph.PerformClick()
                End Sub)
        ' CL blanks the y axis, which this graph needs typed in
        Assert.Equal({"必ずy軸の設定をして下さい。"}, App.Messages)
    End Sub
    <Fact>
    Public Sub NonlinearLeastSquaresPredictsTypedRowsWithTheirTarget()
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "y", "x"}, {"1", "1", "1"}, {"2", "3", "2"}, {"3", "4", "3"}, {"4", "6", "4"}})
                    g_frmMDIAnalysis.MAT_NLReg.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmMSquare_New.cmdSet.PerformClick()
                    g_frmMSquare_New.txtData.Text = "a*'002x'+b"
                    g_frmMSquare_New.cmdNLinear.PerformClick()
                    g_frmMSquare_New.chkTarget.Checked = True
                    g_frmMSquare_New.cmdNewPredict.PerformClick()
                    ' Sxy = 8, Sxx = 5: y = 1.6x - 0.5, so x = 1 gives 1.1 (residual -0.1) and x = 4 gives 5.9 (0.1); R^2 = 8^2/(5*13) = 0.985
                    Assert.Equal({"1.100", "-0.100", "5.900", "0.100", "0.985"}, {App.ResultCell(0, 1), App.ResultCell(0, 2), App.ResultCell(3, 1), App.ResultCell(3, 2), App.ResultCell(0, 3)})
                End Sub)
    End Sub
End Class
