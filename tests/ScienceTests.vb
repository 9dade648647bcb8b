''' <summary>
''' 分析 > 科学・工学他: the simulations, chaos and fractal viewers, the fun tools, interpolation and
''' the frequency analyses, each opened from its menu item on the main window. The expected figures
''' were worked by hand.
''' </summary>
Public Class ScienceTests
    ''' <summary>Presses the mouse on a control at (x, y) and lets it go at (x2, y2), as the user does.</summary>
    Private Shared Sub Drag(c As Control, x As Integer, y As Integer, x2 As Integer, y2 As Integer)
        Dim raise = Sub(name As String, px As Integer, py As Integer)
                        c.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, px, py, 0)})
                    End Sub
        raise("OnMouseDown", x, y)
        raise("OnMouseUp", x2, y2)
    End Sub

    Private Shared Function Cell3D(r As Integer, c As Integer) As Double
        Return CDbl(g_3Dgraphdata(r, c))
    End Function

    <Fact>
    Public Sub InterpolationFillsTheTimeStepsLinearlyAndWithTheNaturalCubicSpline()
        Dim open = Sub(sheet As String(,), columns As Integer())
                       App.TypeSheet(sheet)
                       g_frmMDIAnalysis.MA_Interpolation.PerformClick()
                       App.ChooseVariables(columns)
                       g_frmInterpolation.cmdSet.PerformClick()
                   End Sub
        App.Run(Sub()
                    open(New String(,) {{"", "t", "y"}, {"1", "0", "0"}, {"2", "1", "1"}, {"3", "2", "4"}, {"4", "3", "9"}}, {1, 2})
                    g_frmInterpolation.txtDev.Text = "0.5"
                    g_frmInterpolation.cmdRun.PerformClick()
                    ' t = 1.5 lies halfway between (1, 1) and (2, 4): 2.5.
                    Assert.Equal({"1.5", "2.5000"}, {App.ResultCell(3, 0), App.ResultCell(3, 1)})
                    g_frmInterpolation.cmbMethod.Text = "3次スプライン"
                    g_frmInterpolation.cmdRun.PerformClick()
                    ' Natural spline: 4M1 + M2 = 12 = M1 + 4M2 gives M1 = M2 = 2.4, so S(0.5) = 0.05 + 0.3 = 0.35
                    ' and S(1.5) = 0.1 + 0.3 + 1.8 = 2.2.
                    Assert.Equal({"0.3500", "2.2000"}, {App.ResultCell(1, 1), App.ResultCell(3, 1)})
                End Sub)
        ' The grid starts on the first time, and a signal that starts later is capped at the maximum.
        App.Run(Sub()
                    open(New String(,) {{"", "t", "a", "b"}, {"1", "1.1", "1", ""}, {"2", "1.2", "2", "5"}, {"3", "1.3", "3", "6"}, {"4", "1.4", "4", "7"}}, {1, 2, 3})
                    g_frmInterpolation.txtMax.Text = "5.5"
                    g_frmInterpolation.cmdRun.PerformClick()
                    ' step 0.1: the grid starts on the first time 1.1, where b has no data yet; b's 6 at 1.3 is capped at 5.5
                    Assert.Equal({"1.1", "1.0000", "", "5.5000"}, {App.ResultCell(0, 0), App.ResultCell(0, 1), App.ResultCell(0, 2), App.ResultCell(2, 2)})
                End Sub)
    End Sub

    <Fact>
    Public Sub FrequencyAnalysisGivesThePhaseOfEachFrequency()
        ' A sheet with t = 0, 1, 2, ... in column 1 and the given series in the columns after it.
        Dim sheet = Function(columns As Double()()) As String(,)
                        Dim s(columns(0).Length, columns.Length + 1) As String
                        s(0, 1) = "t"
                        For c = 0 To columns.Length - 1
                            s(0, c + 2) = "y" & c
                        Next
                        For r = 1 To columns(0).Length
                            s(r, 0) = CStr(r) : s(r, 1) = CStr(r - 1)
                            For c = 0 To columns.Length - 1
                                s(r, c + 2) = CStr(columns(c)(r - 1))
                            Next
                        Next
                        Return s
                    End Function
        Dim open = Sub(s As String(,), columns As Integer())
                       App.TypeSheet(s)
                       g_frmMDIAnalysis.MA_FFT.PerformClick()
                       App.ChooseVariables(columns)
                       g_frmFFT.cmdSet.PerformClick()
                   End Sub
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "t", "y"}, {"1", "0", "2"}, {"2", "1", "1"}, {"3", "2", "0"}, {"4", "3", "0"}, {"5", "4", "0"}, {"6", "5", "0"}, {"7", "6", "0"}, {"8", "7", "0"}})
                    g_frmMDIAnalysis.MA_FFT.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmFFT.cmdSet.PerformClick()
                    g_frmFFT.chkPower.Checked = False
                    g_frmFFT.chkPhase1.Checked = True
                    g_frmFFT.cmdPSpectrum.PerformClick()
                    ' X(k) = 2 + exp(-2πik/8): phases atan(-0.7071/2.7071) = -14.639, atan(-1/2) = -26.565 and
                    ' atan(-0.7071/1.2929) = -28.675 degrees for k = 1, 2, 3.
                    Assert.Equal({"0.000", "-14.639", "-26.565", "-28.675"}, {App.ResultCell(0, 1), App.ResultCell(1, 1), App.ResultCell(2, 1), App.ResultCell(3, 1)})
                    g_frmFFT.chkPhase1.Checked = False
                    g_frmFFT.chkPower.Checked = True
                    g_frmFFT.cmdPSpectrum.PerformClick()
                    ' |X(k)|² = 5 + 4cos 45k° runs from 9 (k = 0) down to 2.1716 (k = 3); in dB about the midpoint of
                    ' the two, ±10·log10(9/2.1716)/2 = ±3.087.
                    Assert.Equal({"3.087", "-3.087"}, {App.ResultCell(0, 1), App.ResultCell(3, 1)})
                End Sub)
        ' A moving average over ±1 leaves 10 - 2 = 8 rows; the impulse 3 at t = 2 becomes -1, 2, -1 about
        ' sample 1, so X(k) = 2(1 - cos 45k°)·exp(-i·45k°): -45 and (atan) +45 degrees for k = 1 and 3.
        App.Run(Sub()
                    open(sheet({New Double() {0, 0, 3, 0, 0, 0, 0, 0, 0, 0}}), {1, 2})
                    g_frmFFT.cmbPrepro.Text = "移動平均"
                    g_frmFFT.txtPrepro.Text = "1"
                    g_frmFFT.chkPower.Checked = False
                    g_frmFFT.chkPhase1.Checked = True
                    g_frmFFT.cmdPSpectrum.PerformClick()
                    Assert.Equal({"-45.000", "45.000"}, {App.ResultCell(1, 1), App.ResultCell(3, 1)})
                    ' t runs 0..9 in steps of 1.
                    Assert.StartsWith("8× 1.0000 ", g_frmFFT.lblSPeriod.Text)
                End Sub)
        ' The response analysis with the same moving average: 8 rows of step 1, so bins k = 1 and 3 lie at
        ' k/8 = 0.125 and 0.375.
        App.Run(Sub()
                    open(sheet({New Double() {0, 0, 3, 0, 0, 0, 0, 0, 0, 0}, New Double() {0, 0, 0, 3, 0, 0, 0, 0, 0, 0}}), {1, 2, 3})
                    g_frmFFT.cmbPrepro.Text = "移動平均"
                    g_frmFFT.txtPrepro.Text = "1"
                    g_frmFFT.cmdResponse.PerformClick()
                    Assert.Equal({"0.125", "0.375"}, {App.ResultCell(1, 0), App.ResultCell(3, 0)})
                End Sub)
        ' y is x one sample later, so H(k) = exp(-i·45k°): 0, -45 and (atan) +45 degrees for k = 0, 1 and 3.
        App.Run(Sub()
                    open(sheet({New Double() {2, 1, 0, 0, 0, 0, 0, 0}, New Double() {0, 2, 1, 0, 0, 0, 0, 0}}), {1, 2, 3})
                    g_frmFFT.chkAmp2.Checked = False
                    g_frmFFT.chkPhase2.Checked = True
                    g_frmFFT.cmdResponse.PerformClick()
                    Assert.Equal({"0.000", "-45.000", "45.000"}, {App.ResultCell(0, 1), App.ResultCell(1, 1), App.ResultCell(3, 1)})
                End Sub)
        ' Radix 4 with the ramp y = t over 64 rows split by 4: half-overlapping segments of 16 that differ only
        ' by a constant, so bins k ≥ 1 are those of 0..15, -8 + 8i·cot(11.25k°): 11.25k - 90 degrees.
        App.Run(Sub()
                    open(sheet({Enumerable.Range(0, 64).Select(Function(v) CDbl(v)).ToArray()}), {1, 2})
                    g_frmFFT.cmbDNo.Text = "4"
                    g_frmFFT.cmbDiv.Text = "4"
                    g_frmFFT.chkPower.Checked = False
                    g_frmFFT.chkPhase1.Checked = True
                    g_frmFFT.cmdPSpectrum.PerformClick()
                    Assert.Equal({"-78.750", "-67.500", "-56.250"}, {App.ResultCell(1, 1), App.ResultCell(2, 1), App.ResultCell(3, 1)})
                End Sub)
    End Sub

    <Fact>
    Public Sub ModelViewerDrawsTheFacesOfAModelTypedAsPointsAndFaces()
        App.Run(Sub()
                    ' 4 points, 2 faces: the triangle 1-2-3 and the triangle 1-2-4.
                    App.TypeSheet(New String(,) {{"", "a", "b", "c", "d"}, {"1", "4", "2", "", ""}, {"2", "0", "0", "0", ""}, {"3", "2", "0", "0", ""}, {"4", "0", "2", "0", ""}, {"5", "0", "0", "2", ""},
                                                 {"6", "3", "1", "2", "3"}, {"7", "3", "1", "2", "4"}})
                    g_frmMDIAnalysis.M_A_E_D_Model3D.PerformClick()
                    g_frmModel3D.rdbPoint.Checked = True
                    g_frmModel3D.cmdDisp.PerformClick()
                    ' Face 2 is 1-2-4: three corners, the last at point 4 = (0, 0, 2).
                    Assert.Equal({2, 3, 0, 0, 2}, {g_3Dgraphrow, Cell3D(2, 1), Cell3D(2, 9), Cell3D(2, 10), Cell3D(2, 11)})
                    Assert.True(g_frmView3D.Visible)
                    ' 複数モデル: one model of size 2 holding a sphere (type -1, one point) and a line (type 2)
                    ' from (0, 0, 0) to (1, 1, 1); the line is drawn
                    App.TypeSheet(New String(,) {{"", "type", "color", "x1", "y1", "z1", "x2", "y2", "z2"}, {"1", "-1", "255", "0", "0", "0", "", "", ""}, {"2", "2", "255", "0", "0", "0", "1", "1", "1"}})
                    g_frmModel3D.chkMulti.Checked = True
                    g_frmModel3D.txtData.Text = CStr(g_grid(g_currentpage, 0, 0)) & ",2,0" & vbCrLf
                    g_frmModel3D.cmdDisp.PerformClick()
                    g_frmView3D.M_E_Copy.PerformClick()
                    Dim shown = DirectCast(g_frmView3D.pctGraph.Image, Drawing.Bitmap), back = shown.GetPixel(0, 0)
                    Assert.Contains(Enumerable.Range(0, shown.Width * shown.Height), Function(p) shown.GetPixel(p Mod shown.Width, p \ shown.Width) <> back)
                End Sub)
    End Sub

    <Fact>
    Public Sub SpinEditorTurnsADrawnLineIntoASurfaceOfRevolution()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_E_D_KEdit.PerformClick()
                    Dim k = g_frmKuru
                    k.cmdPoint.PerformClick()
                    Drag(k.pctGraph, 25, 40, 25, 40)
                    Drag(k.pctGraph, 45, 80, 45, 80)
                    k.cmdLine.PerformClick()
                    Drag(k.pctGraph, 25, 40, 45, 80)
                    k.cmdGraphic.PerformClick()
                    ' 360/20 = 18 quads; points at 20 and 40 px from the axis, 40 and 80 px down: the second
                    ' quad starts at 20°, x = 20 cos 20° = 18.794 and 40 cos 20° = 37.588.
                    Assert.Equal(18, g_3Dgraphrow)
                    Assert.Equal(18.794, Cell3D(2, 3), 3)
                    Assert.Equal(37.588, Cell3D(2, 6), 3)
                    Assert.Equal({-40.0, -80.0}, {Cell3D(2, 5), Cell3D(2, 8)})
                End Sub)
    End Sub

    <Fact>
    Public Sub FunGraphDrawsTheSnakeLineOfTheChosenColumns()
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "x", "y"}, {"A", "3", "5"}, {"B", "4", "6"}, {"C", "2", "8"}})
                    g_frmMDIAnalysis.M_A_E_D_OGraph.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmOGraph.cmdSet.PerformClick()
                    g_frmOGraph.cmbGraph.SelectedIndex = 0
                    g_frmOGraph.cmdGraph.PerformClick()
                    Assert.Equal({"8", "C", "2", "8"}, {CStr(g_3Dgraphtype), CStr(g_3Dgraphdata(3, 0)), CStr(g_3Dgraphdata(3, 1)), CStr(g_3Dgraphdata(3, 2))})
                    Assert.True(g_frmView3D.Visible)
                End Sub)
    End Sub

    <Fact>
    Public Sub ChaosViewerStepsTheLorenzEquations()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_E_C_Chaos.PerformClick()
                    Dim c = g_frmChaos
                    c.cmbMap.Text = "ローレンツ写像(3D)"
                    c.txtX.Text = "1" : c.txtY.Text = "1" : c.txtZ.Text = "1"
                    c.txtRepeat.Text = "2000"
                    c.cmdDraw.PerformClick()
                    ' Euler step dt 0.01 from (1, 1, 1), a 10, b 25, c 8/3: (1, 1.23, 0.98333), then x = 1.023.
                    Assert.Equal({1, 1.23, 0.98333, 1.023}, {Cell3D(2, 3), Cell3D(2, 4), Math.Round(Cell3D(2, 5), 5), Math.Round(Cell3D(2, 6), 5)})
                End Sub)
    End Sub

    <Fact>
    Public Sub BannerMakerTellsTheUserWhenTheClipboardHoldsNoPicture()
        App.Run(Sub()
                    My.Computer.Clipboard.SetText("文字")
                    g_frmMDIAnalysis.M_A_E_D_Banner3D.PerformClick()
                    g_frmBanner3D.cmdMake.PerformClick()
                    g_frmBanner3D.cmd3D.PerformClick()
                End Sub)
        Assert.Equal({"バナー作成に問題があります。", "3次元データの作成に問題があります。"}, App.Messages)
    End Sub

    <Fact>
    Public Sub PhotoMakerTakesRedFromTheLeftPictureAndGreenBlueFromTheRight()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_E_D_Photo3D.PerformClick()
                    Dim p = g_frmPhoto3D
                    ' A paste with no picture on the clipboard keeps the sample picture.
                    My.Computer.Clipboard.SetText("文字")
                    p.cmdPaste1.PerformClick()
                    p.cmbColor.Text = "黒"
                    p.cmdRun.PerformClick()
                    Dim cyan = 0, red = 0
                    For x = 0 To g_bmp.Width - 1
                        For y = 0 To g_bmp.Height - 1
                            Dim c = g_bmp.GetPixel(x, y)
                            If c.R = 0 AndAlso c.G = 255 AndAlso c.B = 255 Then cyan += 1
                            If c.R = 255 AndAlso c.G = 0 AndAlso c.B = 0 Then red += 1
                        Next
                    Next
                    ' The black caption stands 2% apart in the two white pictures: where only the left one has it,
                    ' red is 0 (cyan); where only the right one has it, green and blue are 0 (red).
                    Assert.Equal({640, 480}, {g_bmp.Width, g_bmp.Height})
                    Assert.True(cyan > 0 AndAlso red > 0, "cyan " & cyan & ", red " & red)
                    Assert.Equal(Drawing.Color.White.ToArgb(), g_bmp.GetPixel(0, 0).ToArgb())
                End Sub)
        Assert.Equal({"画像の貼り付けに問題があります。"}, App.Messages)
        ' A text file chosen under すべてのファイル for the left picture is refused, and the left picture stays.
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "photo3d-" & Guid.NewGuid().ToString("N"))).FullName
        Dim text = IO.Path.Combine(folder, "a.txt")
        IO.File.WriteAllText(text, "文字")
        App.Run(Sub()
                    Dim p = g_frmPhoto3D, size = p.pctFile1.Image.Size
                    App.PickFile(p.OpenFileDialog1, text)
                    p.cmdLoad1.PerformClick()
                    p.pctFile1.Refresh()
                    Assert.Equal(size, p.pctFile1.Image.Size)
                    p.cmdRun.PerformClick()
                    ' The same for the right picture.
                    size = p.pctFile2.Image.Size
                    App.PickFile(p.OpenFileDialog1, text)
                    p.cmdLoad2.PerformClick()
                    p.pctFile2.Refresh()
                    Assert.Equal(size, p.pctFile2.Image.Size)
                    p.cmdRun.PerformClick()
                End Sub)
        Assert.Equal({text & "から読み込めません", text & "から読み込めません"}, App.Messages)
    End Sub

    <Fact>
    Public Sub FractalViewer2DColoursTheMandelbrotSet()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_E_C_Fractal2D.PerformClick()
                    g_frmFractal2D.cmdComplex.PerformClick()
                    ' Pixel (230, 230) is c = 0, which stays at 0: inside the set, in the first palette (Green
                    ' Only). c = -2 - 2i at the corner escapes: third palette.
                    Assert.Equal(Drawing.Color.Green.ToArgb(), g_bmp.GetPixel(230, 230).ToArgb())
                    Assert.NotEqual(Drawing.Color.Green.ToArgb(), g_bmp.GetPixel(31, 429).ToArgb())
                    Assert.NotEqual(Drawing.Color.White.ToArgb(), g_bmp.GetPixel(31, 429).ToArgb())
                End Sub)
    End Sub

    <Fact>
    Public Sub FractalViewer3DIteratesTheFunctionSystemOfTheGrid()
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "p", "a1", "a2", "a3", "b"}, {"1", "", "0", "0", "0", ""}, {"2", "1", "0.5", "0", "0", "0.5"}, {"3", "", "0", "0.5", "0", "0"}, {"4", "", "0", "0", "0.5", "0"}})
                    g_frmMDIAnalysis.M_A_E_C_Fractal3D.PerformClick()
                    g_frmFractal.txtRepeat.Text = "100"
                    g_frmFractal.cmdRepeat.PerformClick()
                    Dim r = ""
                    For i = 0 To 3 : r &= CStr(g_3Dgraphdata(i, 1)) & ";" & CStr(g_3Dgraphdata(i, 3)) & "," & CStr(g_3Dgraphdata(i, 4)) & " " : Next
                    ' x -> 0.5 + 0.5x from 0: 0, 0.5, 0.75.
                    Assert.Equal("1;0,0 1;0.5,0 1;0.75,0 ", r.Substring(r.IndexOf(" ") + 1))
                End Sub)
    End Sub

    <Fact>
    Public Sub PlanetSimulationBringsTheEarthRoundTheSunInOneYear()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_E_P_Planet.PerformClick()
                    g_frmPlanet.cmdAnim.PerformClick()
                    ' GM = 1, r = 1, v = 1: period 2π. After a quarter year the earth is at (0, 1), after a year
                    ' back at (1, 0).
                    Assert.Equal("地球", CStr(g_3Dgraphdata(500, 0)))
                    Assert.Equal({0.0, 1.0, 1.0, 0.0}, {Math.Round(Cell3D(500, 6), 3), Math.Round(Cell3D(500, 7), 3), Math.Round(Cell3D(2000, 6), 3), Math.Round(Cell3D(2000, 7), 3)})
                End Sub)
        ' Animated, with two recorded intervals.
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_E_P_Planet.PerformClick()
                    g_frmPlanet.chkAnim.Checked = True
                    g_frmPlanet.txtDiv.Text = "10"
                    g_frmPlanet.txtMes.Text = "5"
                    g_frmPlanet.cmdAnim.PerformClick()
                    Dim limit = DateTime.Now.AddSeconds(2)
                    Do While DateTime.Now < limit
                        Application.DoEvents()
                    Loop
                    ' 10 steps recorded every 5: samples 0 to 2. The animation keeps showing the sun
                    ' and the earth up to sample 1, two rows each.
                    Assert.Equal(4, g_3Dgraphrow)
                    g_frmPlanet.cmdStop.PerformClick()
                End Sub)
        Assert.Empty(App.Messages)
    End Sub

    <Fact>
    Public Sub MotionOfPointMassesFollowsTheOscillator()
        ' Runs the simulation without animation, after the given settings (if any), and lists its data.
        Dim simulate = Sub(settings As Action)
                           g_frmMDIAnalysis.M_A_E_P_MotionEq.PerformClick()
                           g_frmMotionEq.chkAnim.Checked = False
                           If settings IsNot Nothing Then settings()
                           g_frmMotionEq.cmdAnim.PerformClick()
                           g_frmMotionEq.cmdData.PerformClick()
                       End Sub
        App.Run(Sub()
                    simulate(Nothing)
                    ' ax = -x from x = 2.5 at rest: x = 2.5 cos t, vx = -2.5 sin t; at t = 3.14: -2.5000, -0.0040.
                    Assert.Equal({"3.1400", "-2.5000", "-0.0040"}, {App.ResultCell(157, 0), App.ResultCell(157, 1), App.ResultCell(157, 2)})
                End Sub)
        ' Fewer than twenty steps.
        App.Run(Sub()
                    simulate(Sub()
                                 g_frmMotionEq.txtEnd.Text = "0.1"
                                 g_frmMotionEq.txtDiv.Text = "10"
                             End Sub)
                    ' 10 steps of 0.01: at t = 0.1, x = 2.5 cos 0.1 = 2.4875 and vx = -2.5 sin 0.1 = -0.2496.
                    Assert.Equal({"0.1000", "2.4875", "-0.2496"}, {App.ResultCell(5, 0), App.ResultCell(5, 1), App.ResultCell(5, 2)})
                End Sub)
    End Sub

    <Fact>
    Public Sub CurrentAndMagneticFieldOfARing()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_E_P_Magnet.PerformClick()
                    g_frmMagnet.cmdMField.PerformClick()
                    ' The ring x = cos u, y = sin u in 30 pieces from u = -π; the first runs from (-1, 0) to
                    ' (cos 168°, -sin 12°) = (-0.97815, -0.20791).
                    Assert.Equal({-1, 0, -0.97815, -0.20791}, {Math.Round(Cell3D(1, 3), 5), Math.Round(Cell3D(1, 4), 5), Math.Round(Cell3D(1, 6), 5), Math.Round(Cell3D(1, 7), 5)})
                    ' Field arrow at (-0.375, -0.375, -0.375), below the ring: Biot-Savart gives Bx/Bz = 0.2465.
                    Dim arrow = Enumerable.Range(1, g_3Dgraphrow).First(Function(i) Math.Abs(Cell3D(i, 3) + Cell3D(i, 6) + 0.75) < 0.001 AndAlso Math.Abs(Cell3D(i, 4) + Cell3D(i, 7) + 0.75) < 0.001 AndAlso Math.Abs(Cell3D(i, 5) + Cell3D(i, 8) + 0.75) < 0.001)
                    Assert.Equal(0.2465, (Cell3D(arrow, 6) - Cell3D(arrow, 3)) / (Cell3D(arrow, 8) - Cell3D(arrow, 5)), 2)
                    Assert.True(Cell3D(arrow, 8) > Cell3D(arrow, 5))
                End Sub)
    End Sub

    <Fact>
    Public Sub ChargesAndTheirElectricField()
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "q", "x", "y", "z"}, {"1", "1", "-2", "0", "0"}, {"2", "-1", "2", "0", "0"}})
                    g_frmMDIAnalysis.M_A_E_P_EField.PerformClick()
                    g_frmEField.cmdEField.PerformClick()
                    Assert.Equal({-1, -2, 2}, {Cell3D(1, 1), Cell3D(1, 3), Cell3D(2, 3)})
                    ' At (-8.75, -8.75, -8.75): E = r1/|r1|^3 - r2/|r2|^3 = (0.000031, -0.001137, -0.001137), so
                    ' the arrow runs along y = z with dx/dy = -0.027.
                    Dim dx = Cell3D(3, 6) - Cell3D(3, 3), dy = Cell3D(3, 7) - Cell3D(3, 4), dz = Cell3D(3, 8) - Cell3D(3, 5)
                    Assert.Equal(-8.75, (Cell3D(3, 3) + Cell3D(3, 6)) / 2, 3)
                    Assert.Equal(dy, dz, 9)
                    Assert.Equal(-0.027, dx / dy, 3)
                End Sub)
    End Sub

    <Fact>
    Public Sub RelativityEffectsSetTheSpeedAndDirectionOfTheOpenView()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_E_C_Chaos.PerformClick()
                    g_frmChaos.cmdDraw.PerformClick()
                    g_frmMDIAnalysis.M_A_E_P_SRelativity.PerformClick()
                    Assert.Equal(1, g_frmView3D.relmode)
                    Assert.True(g_frmRelativity.Visible)
                    g_frmRelativity.txtVelocity.Text = "0.6"
                    g_frmRelativity.txtTheta.Text = "90"
                    ' 90 degrees is π/2 radians.
                    Assert.Equal({0.6, 1.5708}, {g_frmView3D.relspeed, Math.Round(g_frmView3D.reltheta, 4)})
                End Sub)
    End Sub

    <Fact>
    Public Sub GeometricSimulationRunsTheTypedProgram()
        ' Types the program and plays it until a new view has opened and more() no longer holds.
        Dim play = Function(program As String, more As Func(Of frmPSimulation, Boolean)) As frmPSimulation
                       g_frmMDIAnalysis.M_A_E_P_PSimulation.PerformClick()
                       Dim p = g_frmPSimulation
                       p.txtProg.Text = program
                       Dim before = g_frmView3D
                       ' Ticks a second apart, so that a slow first tick (it opens the view) is not followed by
                       ' a second one before the loop below sees the view.
                       p.Timer1.Interval = 1000
                       p.cmdRep.PerformClick()
                       ' The program is read in the background; the first tick after that opens a new view.
                       Dim limit = DateTime.Now.AddSeconds(20)
                       Do While (g_frmView3D Is Nothing OrElse g_frmView3D Is before OrElse more(p)) AndAlso DateTime.Now < limit
                           Application.DoEvents()
                       Loop
                       Return p
                   End Function
        App.Run(Sub()
                    Dim p = play("axis" & vbCrLf & "ball (cos(time), sin(time), 0), 0.2, 255" & vbCrLf & "tri (0,0,0)-(1,0,0)-(0,1,0), 65280, 1", Function(sim) False)
                    ' At time 0 the ball stands at (cos 0, sin 0, 0) = (1, 0, 0) with radius 0.2; the triangle
                    ' keeps its three corners.
                    Assert.Equal(2, g_3Dgraphrow)
                    Assert.Equal({-1, 255, 1, 0, 0, 0.2}, Enumerable.Range(1, 6).Select(Function(c) Cell3D(1, c)).ToArray())
                    Assert.Equal({3, 65280, 0, 0, 0, 1, 0, 0, 0, 1, 0}, Enumerable.Range(1, 11).Select(Function(c) Cell3D(2, c)).ToArray())
                    Assert.True(g_frmView3D.Visible)
                    p.cmdStop.PerformClick()
                End Sub)
        App.Run(Sub()
                    ' Mass 2, at the origin with velocity (1, 0, 0) and no force: x = t.
                    Dim p = play("particle P,2,0,0,0,0,1,0,0" & vbCrLf & "ball (XP,YP,ZP), 0.2, 255", Function(sim) CDbl(App.Member(sim, "tim")) < 0.5)
                    p.cmdStop.PerformClick()
                    ' Each tick moves the ball to where the particle is at the new time.
                    Assert.Equal(CDbl(App.Member(p, "tim")), Cell3D(1, 3), 6)
                End Sub)
        App.Run(Sub()
                    ' A sphere, function and surface of one quad each, coloured image20 (no such image: palette
                    ' colour (20 + 8) Mod 16 = 12, red = &HFF0000), that start at time 0.1 get their colour once
                    ' they show.
                    Dim p = play(String.Join(vbCrLf, "ball (0,0,0), 0.2, 255", "starttime 0.1", "spher (0,0,0),1,image20,0,0,0,1,1", "funcz=0,image20,-1,-1,1,1,1", "param2 (u,v,0),image20,1,1"), Function(sim) CDbl(App.Member(sim, "tim")) < 0.25)
                    p.cmdStop.PerformClick()
                    Assert.Equal({4, 16711680, 4, 16711680, 4, 16711680}, {Cell3D(2, 1), Cell3D(2, 2), Cell3D(3, 1), Cell3D(3, 2), Cell3D(4, 1), Cell3D(4, 2)})
                End Sub)
    End Sub

    <Fact>
    Public Sub MeasurementAnalysisDrawsTheSignalAndReportsTheDataBetweenTheCursors()
        ' Types n samples t = 0, 0.5, 1, ... with y(r) in rows r = 1 to n, and draws them.
        Dim draw = Sub(n As Integer, y As Func(Of Integer, Integer))
                       Dim cells(n, 2) As String
                       cells(0, 1) = "t" : cells(0, 2) = "y"
                       For r = 1 To n : cells(r, 0) = CStr(r) : cells(r, 1) = CStr((r - 1) / 2) : cells(r, 2) = CStr(y(r)) : Next
                       App.TypeSheet(cells)
                       g_frmMDIAnalysis.MA_Signal.PerformClick()
                       App.ChooseVariables(1, 2)
                       g_frmMGraph.cmdSet.PerformClick()
                       g_frmMGraph.cmdGraph.PerformClick()
                   End Sub
        App.Run(Sub()
                    draw(40, Function(r) (r - 1) Mod 5)
                    ' Times 0, 0.5, ..., 19.5: a sampling period of 0.5 and all 40 samples shown.
                    Assert.Equal("標本周期：0.50000", g_frmMGraph.lblPeriod.Text.Trim())
                    Assert.Equal("40", g_frmMGraph.txtDispNo.Text)
                    ' コピー hands the drawn signal to ３Ｄフォトメーカー's 貼付 at the window's size
                    g_frmMGraph.M_E_Copy.PerformClick()
                    g_frmMDIAnalysis.M_A_E_D_Photo3D.PerformClick()
                    g_frmPhoto3D.cmdPaste1.PerformClick()
                    Assert.Equal(g_frmMGraph.pctGraph.Size, g_frmPhoto3D.pctFile1.Image.Size)
                    g_frmMGraph.cmdVCursor.PerformClick()
                    g_frmMGraph.cmdInfo.PerformClick()
                    ' Cursors at t = 5 and 15: samples 10 to 30, y = 0..4 four times and a 0: 21 points,
                    ' mean 40/21 = 1.9048, population sd sqrt(120/21 - (40/21)^2) = 1.4444.
                    Assert.Equal({"5", "15", "10.0000", "21", "0", "4", "1.9048", "1.4444"}, Enumerable.Range(0, 8).Select(Function(r) App.ResultCell(r, 0)).ToArray())
                End Sub)
        Dim marked As New List(Of Double)
        App.Run(Sub()
                    draw(40, Function(r) 3)
                    g_frmMGraph.M_E_Copy.PerformClick()
                    Dim picture = DirectCast(g_frmMGraph.pctGraph.Image, Drawing.Bitmap)
                    ' the column at x = 700 of 1000, from just below the frame's top (50) to just above its bottom (920)
                    For y = CInt(picture.Height * 0.06) To CInt(picture.Height * 0.91)
                        If picture.GetPixel(CInt(picture.Width * 0.7), y).ToArgb() <> Drawing.Color.White.ToArgb() Then marked.Add(1000 * y / picture.Height)
                    Next
                End Sub)
        ' a constant series is a flat line through the middle of its band, at y = (50 + 920) / 2 = 485
        Assert.NotEmpty(marked)
        Assert.All(marked, Sub(y) Assert.InRange(y, 480, 490))
        Dim shown = ""
        Dim named = False
        App.Run(Sub()
                    draw(10, Function(r) r Mod 3)
                    shown = g_frmMGraph.txtDispNo.Text
                    g_frmMGraph.M_E_Copy.PerformClick()
                    Dim picture = DirectCast(g_frmMGraph.pctGraph.Image, Drawing.Bitmap)
                    ' the series' name, drawn last, right of the frame (x = 900 of 1000) at 0.4 of the band's height
                    named = Enumerable.Range(CInt(picture.Width * 0.91), picture.Width - CInt(picture.Width * 0.91)).Any(Function(x) picture.GetPixel(x, CInt(picture.Height * 0.398)).ToArgb() <> Drawing.Color.White.ToArgb())
                End Sub)
        ' ten samples, fewer than the 21 that the time-axis check reads, are drawn all the same, and to the end
        Assert.All(App.Messages, Sub(m) Assert.Equal("編集中のグリッドデータを保存しますか？", m))
        Assert.Equal("10", shown)
        Assert.True(named)
    End Sub
    <Fact>
    Public Sub InterpolationQuadraticSplinePassesThroughEveryDataPoint()
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "t", "y"}, {"1", "0", "1"}, {"2", "1", "3"}, {"3", "2", "2"}, {"4", "4", "5"}})
                    g_frmMDIAnalysis.MA_Interpolation.PerformClick()
                    App.ChooseVariables(1, 2)
                    g_frmInterpolation.cmdSet.PerformClick()
                    g_frmInterpolation.txtDev.Text = "0.5"
                    g_frmInterpolation.cmbMethod.Text = "2次スプライン"
                    g_frmInterpolation.cmdRun.PerformClick()
                    ' one parabola per point, joined at the midpoints: the last, 151/39 - 203/78 t + 75/104 t^2,
                    ' holds from t = 3 and gives 3.5970 at t = 3.5 and the data 5 at t = 4
                    Assert.Equal({"1.0000", "3.0000", "2.0000", "3.5970", "5.0000"}, {App.ResultCell(0, 1), App.ResultCell(2, 1), App.ResultCell(4, 1), App.ResultCell(7, 1), App.ResultCell(8, 1)})
                End Sub)
    End Sub
    <Fact>
    Public Sub FunGraphStacksTheRememberedSpinSolidIntoBars()
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "x"}, {"1", ""}})
                    g_frmMDIAnalysis.M_A_E_D_KEdit.PerformClick()
                    Dim k = g_frmKuru
                    k.cmdPoint.PerformClick()
                    Drag(k.pctGraph, 25, 40, 25, 40)
                    Drag(k.pctGraph, 45, 80, 45, 80)
                    k.cmdLine.PerformClick()
                    Drag(k.pctGraph, 25, 40, 45, 80)
                    k.cmdToGrid.PerformClick()
                    ' the bar graph draws each bar as a stack of this くるくる solid, remembered by 読込記憶
                    g_frmMDIAnalysis.M_A_E_D_OGraph.PerformClick()
                    g_frmOGraph.cmdLoad.PerformClick()
                    App.TypeSheet(New String(,) {{"", "x", "y"}, {"A", "3", "5"}, {"B", "4", "6"}, {"C", "2", "8"}, {"D", "1", "2"}})
                    App.ChooseVariables(1, 2)
                    g_frmOGraph.cmdSet.PerformClick()
                    g_frmOGraph.cmbGraph.SelectedIndex = 1
                    g_frmOGraph.cmdGraph.PerformClick()
                    ' boxes at left 21 and 41 give rings of radius 19 and 39 (left - 2), swept in 18 quads of 20°:
                    ' the second starts at 19 cos 20° = 17.854 and 39 cos 20° = 36.648
                    Assert.Equal({7, 18}, {g_3Dgraphtype, g_model(0).n})
                    Assert.Equal(17.854, g_model(0).mp(1).gp(0).x1, 3)
                    Assert.Equal(36.648, g_model(0).mp(1).gp(1).x1, 3)
                    Assert.Equal({"D", "2"}, {CStr(g_3Dgraphdata(4, 0)), CStr(g_3Dgraphdata(4, 2))})
                    Assert.True(g_frmView3D.Visible)
                End Sub)
    End Sub
End Class
