' Opens the analysis tools from the main window's menus, shows two help listings, and stores the
' output number format chosen from the digits menu. Most handlers follow one pattern. Each tool
' window type has a shared global variable, any instance already held there is disposed, and a
' fresh instance is constructed and stored back, so these handlers keep at most one live instance
' per variable. Two handlers first check another global window, the 3D viewer or the grid editor,
' and stop with a message box when it is unassigned. The help handlers send every line through
' resprint and set g_restextcaption before creating the result-text window, while the digit
' handlers only store a format pattern in g_dec.
Partial Class frmMDIAnalysis
    Inherits System.Windows.Forms.Form

    Private Sub M_A_E_C_Fractal2D_Click(sender As Object, e As EventArgs) Handles M_A_E_C_Fractal2D.Click
        ' Disposing the previous instance before overwriting the reference releases its window and
        ' handle. Without this step the old form would stay undisposed once it is no longer
        ' reachable through g_frmFractal2D. IsNothing guards the first click, when the global has
        ' never been assigned.
        If IsNothing(g_frmFractal2D) = False Then g_frmFractal2D.Dispose()
        g_frmFractal2D = New frmFractal2D
    End Sub

    Private Sub M_A_E_C_Fractal3D_Click(sender As Object, e As EventArgs) Handles M_A_E_C_Fractal3D.Click
        ' Uses g_frmFractal, a different global from the 2D handler, so a 2D and a 3D fractal
        ' window can exist at the same time and each click replaces only its own.
        If IsNothing(g_frmFractal) = False Then g_frmFractal.Dispose()
        g_frmFractal = New frmFractal
    End Sub

    Private Sub M_A_E_Rough_Click(sender As Object, e As EventArgs) Handles M_A_E_Rough.Click
        If IsNothing(g_frmRough) = False Then g_frmRough.Dispose()
        g_frmRough = New frmRough
    End Sub


    Private Sub M_O_QDAProject_Click(sender As Object, e As EventArgs) Handles M_O_QDAProject.Click
        ' When this menu item is already checked, the handler returns at once and leaves the
        ' existing project window untouched. Only an unchecked item disposes and recreates the
        ' window. The Checked state itself is not changed here.
        If Me.M_O_QDAProject.Checked = True Then Exit Sub
        If IsNothing(g_frmQDAProject) = False Then g_frmQDAProject.Dispose()
        g_frmQDAProject = New frmQDAProject
    End Sub

    Private Sub M_Q_QDA_Click(sender As Object, e As EventArgs) Handles M_Q_QDA.Click
        ' Shares g_frmQDAProject with M_O_QDAProject_Click but has no Checked test. This command
        ' therefore always discards whatever project window is stored there, even one opened from
        ' the other menu item.
        If IsNothing(g_frmQDAProject) = False Then g_frmQDAProject.Dispose()
        g_frmQDAProject = New frmQDAProject
    End Sub

    Private Sub M_Q_FreeData_Click(sender As Object, e As EventArgs) Handles M_Q_FreeData.Click
        If IsNothing(g_frmFreeAns) = False Then g_frmFreeAns.Dispose()
        g_frmFreeAns = New frmFreeAns
    End Sub


    Private Sub M_A_E_Risk_Click(sender As Object, e As EventArgs) Handles M_A_E_Risk.Click
        If IsNothing(g_frmRisk) = False Then g_frmRisk.Dispose()
        g_frmRisk = New frmRisk
    End Sub

    Private Sub M_A_O_SDynamics_Click(sender As Object, e As EventArgs) Handles M_A_O_SDynamics.Click
        If IsNothing(g_frmSDynamics) = False Then g_frmSDynamics.Dispose()
        g_frmSDynamics = New frmSDynamics
    End Sub

    Private Sub M_A_E_KJ_Click(sender As Object, e As EventArgs) Handles M_A_E_KJ.Click
        ' gr_buttonmode is set to 7 before the new frmGraphEdit is constructed, so the value is
        ' already in place while the constructor runs. Moving the assignment after the New call
        ' would change what construction can see.
        gr_buttonmode = 7
        If IsNothing(g_frmGraphEdit) = False Then g_frmGraphEdit.Dispose()
        g_frmGraphEdit = New frmGraphEdit()
    End Sub

    Private Sub M_A_T_Solver_Click(sender As Object, e As EventArgs) Handles M_A_T_Solver.Click
        If IsNothing(g_frmSolver) = False Then g_frmSolver.Dispose()
        g_frmSolver = New frmSolver
    End Sub

    Private Sub M_A_T_DiffEq_Click(sender As Object, e As EventArgs) Handles M_A_T_DiffEq.Click
        If IsNothing(g_frmDiffEq) = False Then g_frmDiffEq.Dispose()
        g_frmDiffEq = New frmDiffEq
    End Sub

    ''' <summary>
    ''' This handler is Public, unlike the other handlers here, so code outside this form can call
    ''' it as well as the menu. It builds a help listing by sending one line at a time to resprint,
    ''' starting with an empty string, and then opens the result-text window.
    ''' </summary>
    Public Sub M_H_Function_Click(sender As Object, e As EventArgs) Handles M_H_Function.Click
        Dim msgt As String = ""
        resprint(msgt)

        ' The real-expression section lists the arithmetic operators and the elementary and
        ' degree-based trigonometric functions. It also gives the piecewise functions theta, vth,
        ' def, range and pulse together with their defining cases, then the special functions and
        ' the constants, including the random values and the grid row index ival.
        msgt = " 実数数式内で利用可能な演算・関数・定数"
        resprint(msgt)
        msgt = "   ^,  *,/,%(余り),  +,-"
        resprint(msgt)
        msgt = "   sin(x), cos(x), tan(x), atan(x), exp(x), log(x), log10(x)"
        resprint(msgt)
        msgt = "   sinh(x), cosh(x), tanh(x), int(x), abs(x)"
        resprint(msgt)
        msgt = "   sind(度), cosd(度), tand(度), atand() [度]"
        resprint(msgt)
        msgt = "   theta(x) : x>=0 のとき theta(x)=1, x<0 のとき theta(x)=0"
        resprint(msgt)
        msgt = "   vth(x) : x>=0 のとき vth(x)=x, x<0 のとき vth(x)=0"
        resprint(msgt)
        msgt = "   def(x) : x>=0 のとき def(x)=0, x<0 のとき未定義"
        resprint(msgt)
        msgt = "   range(x,a,b) : a<=x<=b のとき range(x,a,b)=0, 他未定義"
        resprint(msgt)
        msgt = "   pulse(x): x=0 のとき pulse(x)=1, x<>0 のとき pulse(x)=0"
        resprint(msgt)
        msgt = "   rainbow(x): 0≦x≦1 で虹色のうちの１つの色数値を返す"
        resprint(msgt)

        msgt = "   fact(n)=n!, fact2(n)=n!!, combin(n,r), gamma(x), beta(a,b)"
        resprint(msgt)
        msgt = "   legen(x,l,m): Legendreの陪多項式 l≧|m|"
        resprint(msgt)
        msgt = "   lague(x,n,k): Laguerreの陪多項式 n≧k≧0"
        resprint(msgt)

        msgt = "   pi [=π], ep [=e], rnd [=Rnd()], nrnd [標準正規乱数]"
        resprint(msgt)
        msgt = "   ival [グリッドに対して, 先頭行から1,2,3,...]"
        resprint(msgt)
        msgt = ""
        resprint(msgt)
        ' The complex-expression section is shorter than the real one. It adds adj for the
        ' conjugate and leaves out nrnd, the piecewise functions and the special functions.
        msgt = " 複素数数式内で利用可能な関数・定数"
        resprint(msgt)
        msgt = "   sin(z), cos(z), tan(z), atan(z), exp(z), log(z), log10(z)"
        resprint(msgt)
        msgt = "   int(z), abs(z), adj(z) [共役]"
        resprint(msgt)
        msgt = "   pi [=π], ep [=e], rnd [=Rnd()]"
        resprint(msgt)
        msgt = "   ival [グリッドに対して, 先頭行から1,2,3,...]"
        resprint(msgt)

        ' The caption is assigned, and all lines have already passed through resprint, before
        ' frmResultText is constructed, so both are present when the new result window is created.
        g_restextcaption = "利用可能関数・定数"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
    End Sub


    Private Sub M_A_E_P_Planet_Click(sender As Object, e As EventArgs) Handles M_A_E_P_Planet.Click
        If IsNothing(g_frmPlanet) = False Then g_frmPlanet.Dispose()
        g_frmPlanet = New frmPlanet
    End Sub

    Private Sub M_A_E_P_EField_Click(sender As Object, e As EventArgs) Handles M_A_E_P_EField.Click
        If IsNothing(g_frmEField) = False Then g_frmEField.Dispose()
        g_frmEField = New frmEField
    End Sub

    ''' <summary>
    ''' The empty parentheses call the same parameterless constructor as New without them, as in the
    ''' other handlers.
    ''' </summary>
    Private Sub M_A_E_P_MotionEq_Click(sender As Object, e As EventArgs) Handles M_A_E_P_MotionEq.Click
        If IsNothing(g_frmMotionEq) = False Then g_frmMotionEq.Dispose()
        g_frmMotionEq = New frmMotionEq()
    End Sub

    Private Sub M_A_E_P_Galaxy_Click(sender As Object, e As EventArgs) Handles M_A_E_P_Galaxy.Click
        If IsNothing(g_frmGalaxy) = False Then g_frmGalaxy.Dispose()
        g_frmGalaxy = New frmGalaxy()
    End Sub


    Private Sub M_A_E_P_Magnet_Click(sender As Object, e As EventArgs) Handles M_A_E_P_Magnet.Click
        If IsNothing(g_frmMagnet) = False Then g_frmMagnet.Dispose()
        g_frmMagnet = New frmMagnet()
    End Sub

    Private Sub M_A_E_P_SRelativity_Click(sender As Object, e As EventArgs) Handles M_A_E_P_SRelativity.Click
        ' This command works only alongside an existing 3D viewer. When g_frmView3D is unassigned,
        ' a warning is shown and the handler returns before touching any relativity state.
        ' MO_3DView_Click replaces this viewer, so the check sees whichever viewer was created
        ' last.
        If IsNothing(g_frmView3D) Then
            MsgBox("3D Viewer が表示されている時に利用できます。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The handler acts only when relmode is 0. In that case it switches the viewer to relmode
        ' 1, zeroes relcolor, relspeed and reltheta, repaints pctGraph and creates frmRelativity.
        ' With any other relmode the click does nothing.
        If g_frmView3D.relmode = 0 Then
            g_frmView3D.relmode = 1
            g_frmView3D.relcolor = 0
            g_frmView3D.relspeed = 0
            g_frmView3D.reltheta = 0
            ' Refresh repaints pctGraph immediately, so the picture is redrawn with the reset
            ' relativity values before frmRelativity is constructed.
            g_frmView3D.pctGraph.Refresh()
            ' Any earlier g_frmRelativity is not disposed before this assignment. The relmode test
            ' above is what stops a second window from being created while relmode stays nonzero.
            g_frmRelativity = New frmRelativity
        End If
    End Sub

    Private Sub M_A_E_P_PSimulation_Click(sender As Object, e As EventArgs) Handles M_A_E_P_PSimulation.Click
        If IsNothing(g_frmPSimulation) = False Then g_frmPSimulation.Dispose()
        g_frmPSimulation = New frmPSimulation
    End Sub


    Private Sub M_A_T_Matrix_Click(sender As Object, e As EventArgs) Handles M_A_T_Matrix.Click
        If IsNothing(g_frmMatrix) = False Then g_frmMatrix.Dispose()
        g_frmMatrix = New frmMatrix
    End Sub

    Private Sub M_A_E_D_Volley_Click(sender As Object, e As EventArgs) Handles M_A_E_D_Volley.Click
        If IsNothing(g_frmVolley) = False Then g_frmVolley.Dispose()
        g_frmVolley = New frmVolley
    End Sub

    Private Sub MAMC_Path_Click(sender As Object, e As EventArgs)
        ' Assigns the same g_frmPath global as MAMS_Path_Click, so a window opened through either
        ' handler is disposed and replaced by the other.
        If IsNothing(g_frmPath) = False Then g_frmPath.Dispose()
        g_frmPath = New frmPath
    End Sub


    Private Sub M_A_T_ECalc_Click(sender As Object, e As EventArgs) Handles M_A_T_ECalc.Click
        If IsNothing(g_frmECalc) = False Then g_frmECalc.Dispose()
        g_frmECalc = New frmECalc
    End Sub


    Private Sub M_A_T_G_Func_Click(sender As Object, e As EventArgs) Handles M_A_T_G_Func.Click
        ' The four handlers from here on each use their own global: g_frmFunc, g_frmFunc3D,
        ' g_frmFuncR and g_frmFuncR3D. Replacing one of these windows does not close the others.
        If IsNothing(g_frmFunc) = False Then g_frmFunc.Dispose()
        g_frmFunc = New frmFunc
    End Sub


    Private Sub M_A_T_G_Func3D_Click(sender As Object, e As EventArgs) Handles M_A_T_G_Func3D.Click
        If IsNothing(g_frmFunc3D) = False Then g_frmFunc3D.Dispose()
        g_frmFunc3D = New frmFunc3D
    End Sub

    Private Sub M_A_T_G_FuncR_Click(sender As Object, e As EventArgs) Handles M_A_T_G_FuncR.Click
        If IsNothing(g_frmFuncR) = False Then g_frmFuncR.Dispose()
        g_frmFuncR = New frmFuncR
    End Sub


    Private Sub M_A_T_G_FuncR3D_Click(sender As Object, e As EventArgs) Handles M_A_T_G_FuncR3D.Click
        If IsNothing(g_frmFuncR3D) = False Then g_frmFuncR3D.Dispose()
        g_frmFuncR3D = New frmFuncR3D
    End Sub

    Private Sub M_A_T_A_Anim2D_Click(sender As Object, e As EventArgs) Handles M_A_T_A_Anim2D.Click
        If IsNothing(g_frmGeoAnim2D) = False Then g_frmGeoAnim2D.Dispose()
        g_frmGeoAnim2D = New frmGeoAnim2D
    End Sub

    Private Sub M_A_T_A_Anim3D_Click(sender As Object, e As EventArgs) Handles M_A_T_A_Anim3D.Click
        If IsNothing(g_frmGeoAnim3D) = False Then g_frmGeoAnim3D.Dispose()
        g_frmGeoAnim3D = New frmGeoAnim3D
    End Sub

    Private Sub MATI_Integral_Click(sender As Object, e As EventArgs) Handles MATI_Integral.Click
        ' The three integral handlers likewise keep separate globals, so each can hold one window
        ' at the same time as the others.
        If IsNothing(g_frmIntegral) = False Then g_frmIntegral.Dispose()
        g_frmIntegral = New frmIntegral
    End Sub

    Private Sub MATI_IntegralR_Click(sender As Object, e As EventArgs) Handles MATI_IntegralR.Click
        If IsNothing(g_frmIntegralR) = False Then g_frmIntegralR.Dispose()
        g_frmIntegralR = New frmIntegralR
    End Sub

    Private Sub MATI_IntegralR3D_Click(sender As Object, e As EventArgs) Handles MATI_IntegralR3D.Click
        If IsNothing(g_frmIntegralR3D) = False Then g_frmIntegralR3D.Dispose()
        g_frmIntegralR3D = New frmIntegralR3D
    End Sub

    Private Sub MATG_Inequality_Click(sender As Object, e As EventArgs) Handles MATG_Inequality.Click
        If IsNothing(g_frmInequality) = False Then g_frmInequality.Dispose()
        g_frmInequality = New frmInequality
    End Sub

    Private Sub M_A_S_N_Prob_Click(sender As Object, e As EventArgs) Handles M_A_S_N_Prob.Click
        If IsNothing(g_frmSt_Dist1) = False Then g_frmSt_Dist1.Dispose()
        g_frmSt_Dist1 = New frmSt_Dist1
    End Sub

    Private Sub M_A_S_N_Density_Click(sender As Object, e As EventArgs) Handles M_A_S_N_Density.Click
        If IsNothing(g_frmSt_Density) = False Then g_frmSt_Density.Dispose()
        g_frmSt_Density = New frmSt_Density
    End Sub


    Private Sub MAMR_NLReg_Click(sender As Object, e As EventArgs) Handles MAMR_NLReg.Click
        ' MAT_NLReg_Click does the same work on g_frmMSquare_New, so two menu entries lead to one
        ' window slot. Opening from either entry disposes a window that was opened from the other.
        If IsNothing(g_frmMSquare_New) = False Then g_frmMSquare_New.Dispose()
        g_frmMSquare_New = New frmMSquare_New
    End Sub


    Private Sub MAMR_LReg_Click(sender As Object, e As EventArgs) Handles MAMR_LReg.Click
        If IsNothing(g_frmLocalReg) = False Then g_frmLocalReg.Dispose()
        g_frmLocalReg = New frmLocalReg
    End Sub

    Private Sub MAMR_Reg_Click(sender As Object, e As EventArgs) Handles MAMR_Reg.Click
        If IsNothing(g_frmStm_Reg) = False Then g_frmStm_Reg.Dispose()
        g_frmStm_Reg = New frmStm_Reg
    End Sub

    Private Sub MAT_NLReg_Click(sender As Object, e As EventArgs) Handles MAT_NLReg.Click
        If IsNothing(g_frmMSquare_New) = False Then g_frmMSquare_New.Dispose()
        g_frmMSquare_New = New frmMSquare_New
    End Sub

    Private Sub MASG_SGraph2D_Click(sender As Object, e As EventArgs) Handles MASG_SGraph2D.Click
        If IsNothing(g_frmSt_Graph) = False Then g_frmSt_Graph.Dispose()
        g_frmSt_Graph = New frmSt_Graph
    End Sub

    Private Sub MASG_SGraph3D_Click(sender As Object, e As EventArgs) Handles MASG_SGraph3D.Click
        ' Uses g_frmGraph3D, not the g_frmView3D viewer that MO_3DView_Click and the relativity
        ' handler rely on, so opening this window leaves the viewer in place.
        If IsNothing(g_frmGraph3D) = False Then g_frmGraph3D.Dispose()
        g_frmGraph3D = New frmGraph3D
    End Sub

    Private Sub MASE_Ratio_Click(sender As Object, e As EventArgs) Handles MASE_Ratio.Click
        If IsNothing(g_frmSt_Est1) = False Then g_frmSt_Est1.Dispose()
        g_frmSt_Est1 = New frmSt_Est1
    End Sub

    Private Sub MASE_Mean_Click(sender As Object, e As EventArgs) Handles MASE_Mean.Click
        If IsNothing(g_frmSt_Est2) = False Then g_frmSt_Est2.Dispose()
        g_frmSt_Est2 = New frmSt_Est2
    End Sub

    Private Sub MASM_Trend_Click(sender As Object, e As EventArgs) Handles MASM_Trend.Click
        If IsNothing(g_frmStm_Trend) = False Then g_frmStm_Trend.Dispose()
        ' The instance created here is frmSt_Trend, while the variable is g_frmStm_Trend. The
        ' dispose step and the new assignment both use that same variable, so the replace pattern
        ' still applies to it.
        g_frmStm_Trend = New frmSt_Trend
    End Sub

    Private Sub MASM_Mantel_Click(sender As Object, e As EventArgs) Handles MASM_Mantel.Click
        If IsNothing(g_frmSt_Mantel) = False Then g_frmSt_Mantel.Dispose()
        g_frmSt_Mantel = New frmSt_Mantel
    End Sub

    Private Sub MASU_MCMC_Click(sender As Object, e As EventArgs) Handles MASU_MCMC.Click
        If IsNothing(g_frmMCMC) = False Then g_frmMCMC.Dispose()
        g_frmMCMC = New frmMCMC
    End Sub

    Private Sub MASU_QtoC_Click(sender As Object, e As EventArgs) Handles MASU_QtoC.Click
        If IsNothing(g_frmSt_QtoC) = False Then g_frmSt_QtoC.Dispose()
        g_frmSt_QtoC = New frmSt_QtoC
    End Sub

    Private Sub MASU_Standard_Click(sender As Object, e As EventArgs) Handles MASU_Standard.Click
        If IsNothing(g_frmSt_Standard) = False Then g_frmSt_Standard.Dispose()
        g_frmSt_Standard = New frmSt_Standard
    End Sub

    Private Sub MASU_DistFit_Click(sender As Object, e As EventArgs)
        ' Has the same body as MASU_DistFit_Click_1, which is the method named in the MASU_DistFit
        ' menu item's Handles clause. Both work on g_frmDistFit.
        If IsNothing(g_frmDistFit) = False Then g_frmDistFit.Dispose()
        g_frmDistFit = New frmDistFit
    End Sub


    Private Sub MASU_Data_Click(sender As Object, e As EventArgs) Handles MASU_Data.Click
        ' The grid editor is required here. When g_frmGridEdit is unassigned, a message box says
        ' so and the handler returns without touching g_frmDataOutput, so any existing output
        ' window survives that click.
        If IsNothing(g_frmGridEdit) Then
            MsgBox("グリッドエディタが開いていないと使えません。")
            Exit Sub
        End If
        If IsNothing(g_frmDataOutput) = False Then g_frmDataOutput.Dispose()
        g_frmDataOutput = New frmDataOutput
    End Sub

    Private Sub MAMG_Cluster_Click(sender As Object, e As EventArgs) Handles MAMG_Cluster.Click
        ' The cluster and k-means handlers use separate globals, so one window of each can be open
        ' together.
        If IsNothing(g_frmStm_Cluster) = False Then g_frmStm_Cluster.Dispose()
        g_frmStm_Cluster = New frmStm_Cluster
    End Sub

    Private Sub MAMG_KMeans_Click(sender As Object, e As EventArgs) Handles MAMG_KMeans.Click
        If IsNothing(g_frmKMeans) = False Then g_frmKMeans.Dispose()
        g_frmKMeans = New frmKMeans
    End Sub

    Private Sub MAMG_PComp_Click(sender As Object, e As EventArgs) Handles MAMG_PComp.Click
        If IsNothing(g_frmStm_PComp) = False Then g_frmStm_PComp.Dispose()
        g_frmStm_PComp = New frmStm_PComp
    End Sub

    Private Sub MAMG_Factor_Click(sender As Object, e As EventArgs) Handles MAMG_Factor.Click
        If IsNothing(g_frmStm_Factor) = False Then g_frmStm_Factor.Dispose()
        g_frmStm_Factor = New frmStm_Factor
    End Sub

    Private Sub MAMR_Quant1_Click(sender As Object, e As EventArgs) Handles MAMR_Quant1.Click
        If IsNothing(g_frmStm_Quant1) = False Then g_frmStm_Quant1.Dispose()
        g_frmStm_Quant1 = New frmStm_Quant1
    End Sub

    Private Sub MAMD_Quant2_Click(sender As Object, e As EventArgs) Handles MAMD_Quant2.Click
        ' Here and in the next handler, both the type and the global carry the _New suffix. The
        ' dispose and reassignment apply to those names, not to any unsuffixed variable.
        If IsNothing(g_frmStm_Quant2_New) = False Then g_frmStm_Quant2_New.Dispose()
        g_frmStm_Quant2_New = New frmStm_Quant2_New
    End Sub


    Private Sub MAMG_Quant3_Click(sender As Object, e As EventArgs) Handles MAMG_Quant3.Click
        If IsNothing(g_frmStm_Quant3_New) = False Then g_frmStm_Quant3_New.Dispose()
        g_frmStm_Quant3_New = New frmStm_Quant3_New
    End Sub

    Private Sub MAMG_Correspond_Click(sender As Object, e As EventArgs) Handles MAMG_Correspond.Click
        If IsNothing(g_frmStm_Correspond) = False Then g_frmStm_Correspond.Dispose()
        g_frmStm_Correspond = New frmStm_Correspond
    End Sub

    Private Sub MAMC_Can_Click(sender As Object, e As EventArgs) Handles MAMC_Can.Click
        If IsNothing(g_frmStm_Can) = False Then g_frmStm_Can.Dispose()
        g_frmStm_Can = New frmStm_Can
    End Sub

    Private Sub MAMC_MDScaling_Click(sender As Object, e As EventArgs) Handles MAMC_MDScaling.Click
        If IsNothing(g_frmMDScaling) = False Then g_frmMDScaling.Dispose()
        g_frmMDScaling = New frmMDScaling
    End Sub

    Private Sub 数量化類QToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 数量化類QToolStripMenuItem.Click
        ' The handler's name comes from its Japanese menu item name. It manages g_frmStm_Quant4 in
        ' the same dispose-and-recreate way that the earlier handlers manage their windows.
        If IsNothing(g_frmStm_Quant4) = False Then g_frmStm_Quant4.Dispose()
        g_frmStm_Quant4 = New frmStm_Quant4
    End Sub

    Private Sub MAMS_SEM_Click(sender As Object, e As EventArgs) Handles MAMS_SEM.Click
        If IsNothing(g_frmSEM) = False Then g_frmSEM.Dispose()
        g_frmSEM = New frmSEM
    End Sub

    Private Sub MAMS_Path_Click(sender As Object, e As EventArgs) Handles MAMS_Path.Click
        If IsNothing(g_frmPath) = False Then g_frmPath.Dispose()
        g_frmPath = New frmPath
    End Sub

    Private Sub MAMD_Disc_Click(sender As Object, e As EventArgs) Handles MAMD_Disc.Click
        If IsNothing(g_frmStm_Disc) = False Then g_frmStm_Disc.Dispose()
        g_frmStm_Disc = New frmStm_Disc
    End Sub


    Private Sub MAMD_Logistic_Click(sender As Object, e As EventArgs) Handles MAMD_Logistic.Click
        If IsNothing(g_frmLogistic) = False Then g_frmLogistic.Dispose()
        g_frmLogistic = New frmLogistic
    End Sub

    Private Sub MAOC_QC_Click(sender As Object, e As EventArgs) Handles MAOC_QC.Click
        If IsNothing(g_frmQC) = False Then g_frmQC.Dispose()
        g_frmQC = New frmQC
    End Sub

    Private Sub MAOC_PDesign_Click(sender As Object, e As EventArgs) Handles MAOC_PDesign.Click
        If IsNothing(g_frmPDesign) = False Then g_frmPDesign.Dispose()
        g_frmPDesign = New frmPDesign
    End Sub

    Private Sub MAOC_QCClaim_Click(sender As Object, e As EventArgs) Handles MAOC_QCClaim.Click
        If IsNothing(g_frmQCClaim) = False Then g_frmQCClaim.Dispose()
        g_frmQCClaim = New frmQCClaim
    End Sub

    Private Sub MAOC_QCSampling_Click(sender As Object, e As EventArgs) Handles MAOC_QCSampling.Click
        If IsNothing(g_frmQCSampling) = False Then g_frmQCSampling.Dispose()
        g_frmQCSampling = New frmQCSampling
    End Sub

    Private Sub MAOC_QCOnLine_Click(sender As Object, e As EventArgs) Handles MAOC_QCOnLine.Click
        If IsNothing(g_frmQCOnLine) = False Then g_frmQCOnLine.Dispose()
        g_frmQCOnLine = New frmQCOnLine
    End Sub

    Private Sub MO_3DView_Click(sender As Object, e As EventArgs) Handles MO_3DView.Click
        ' The shared 3D graph globals are reset before the old viewer is disposed and the new one
        ' is constructed. g_3Dgraphrow, g_3Dgraphcol and g_3Dgraphtype become 0 and g_3Dgraphdata
        ' becomes Nothing, so values left by an earlier graph are not present when frmView3D is
        ' created.
        g_3Dgraphrow = 0
        g_3Dgraphcol = 0
        g_3Dgraphdata = Nothing
        g_3Dgraphtype = 0
        If IsNothing(g_frmView3D) = False Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D
    End Sub

    Private Sub MAM_Meta_Click(sender As Object, e As EventArgs) Handles MAM_Meta.Click
        If IsNothing(g_frmMeta) = False Then g_frmMeta.Dispose()
        g_frmMeta = New frmMeta
    End Sub

    Private Sub MAMD_Logistic2_Click(sender As Object, e As EventArgs) Handles MAMD_Logistic2.Click
        ' frmLogistic2 has its own global, separate from g_frmLogistic, so both logistic windows
        ' can be open together.
        If IsNothing(g_frmLogistic2) = False Then g_frmLogistic2.Dispose()
        g_frmLogistic2 = New frmLogistic2
    End Sub

    Private Sub MAOC_Mahara_Click(sender As Object, e As EventArgs) Handles MAOC_Mahara.Click
        If IsNothing(g_frmMahala) = False Then g_frmMahala.Dispose()
        g_frmMahala = New frmMahala
    End Sub

    Private Sub MAM_Survival_Click(sender As Object, e As EventArgs) Handles MAM_Survival.Click
        If IsNothing(g_frmSurvival) = False Then g_frmSurvival.Dispose()
        g_frmSurvival = New frmSurvival
    End Sub

    Private Sub MAOC_ADetection_Click(sender As Object, e As EventArgs) Handles MAOC_ADetection.Click
        If IsNothing(g_frmADetection) = False Then g_frmADetection.Dispose()
        g_frmADetection = New frmADetection
    End Sub

    Private Sub MAMR_RidgeReg_Click(sender As Object, e As EventArgs) Handles MAMR_RidgeReg.Click
        If IsNothing(g_frmRidgeReg) = False Then g_frmRidgeReg.Dispose()
        g_frmRidgeReg = New frmRidgeReg
    End Sub

    Private Sub M_A_DNone_Click(sender As Object, e As EventArgs) Handles M_A_DNone.Click
        ' The digit handlers only store a pattern in g_dec and reformat nothing themselves. This
        ' one clears the pattern to an empty string. The others store a decimal point followed by
        ' zero to eight 0 placeholders, or a scientific pattern.
        g_dec = ""
    End Sub


    Private Sub M_A_D0_Click(sender As Object, e As EventArgs) Handles M_A_D0.Click
        g_dec = "0."
    End Sub

    Private Sub M_A_D1_Click(sender As Object, e As EventArgs) Handles M_A_D1.Click
        g_dec = "0.0"
    End Sub

    Private Sub M_A_D2_Click(sender As Object, e As EventArgs) Handles M_A_D2.Click
        ' As a .NET custom numeric format, 0.00 rounds 3.14159 to 3.14 and pads 2.5 to 2.50,
        ' because each 0 placeholder always prints a digit.
        g_dec = "0.00"
    End Sub

    Private Sub M_A_D3_Click(sender As Object, e As EventArgs) Handles M_A_D3.Click
        g_dec = "0.000"
    End Sub

    Private Sub M_A_D4_Click(sender As Object, e As EventArgs) Handles M_A_D4.Click
        g_dec = "0.0000"
    End Sub

    Private Sub M_A_D5_Click(sender As Object, e As EventArgs) Handles M_A_D5.Click
        g_dec = "0.00000"
    End Sub

    Private Sub M_A_D6_Click(sender As Object, e As EventArgs) Handles M_A_D6.Click
        ' Six placeholders turn 1/3 into 0.333333 and 2 into 2.000000 under the same format rules.
        g_dec = "0.000000"
    End Sub

    Private Sub M_A_D7_Click(sender As Object, e As EventArgs) Handles M_A_D7.Click
        g_dec = "0.0000000"
    End Sub

    Private Sub M_A_D8_Click(sender As Object, e As EventArgs) Handles M_A_D8.Click
        g_dec = "0.00000000"
    End Sub

    Private Sub M_A_De_Click(sender As Object, e As EventArgs) Handles M_A_De.Click
        ' This is a scientific pattern with six decimals. As a .NET custom format it turns
        ' 12345.678 into 1.234568E4 and 0.00012345 into 1.234500E-4, with no plus sign on a
        ' positive exponent and at least one exponent digit.
        g_dec = "0.000000E0"
    End Sub

    Private Sub M_H_Decimal_Click(sender As Object, e As EventArgs) Handles M_H_Decimal.Click
        ' Prints a fixed listing of the digit conventions, with one table for grid output and one
        ' for text output. The text table marks which items can be changed from a menu choice,
        ' after which the results must be shown again, and which stay fixed at three or four
        ' digits.
        Dim msgt As String = "実行結果での小数点以下桁数の基準"
        resprint(msgt)
        msgt = "グリッド用"
        resprint(msgt)
        msgt = "最大値、最小値、中央値            3桁（可変）"
        resprint(msgt)
        msgt = "平均値、分散、標準偏差、歪度等    3桁（可変）"
        resprint(msgt)
        msgt = "ｔ統計量等                        4桁（可能なら可変）"
        resprint(msgt)
        msgt = "確率（p<0.001の判定のため）       4桁（可能なら可変）"
        resprint(msgt)
        msgt = "パラメータ推定値                  4桁（可変）"
        resprint(msgt)
        msgt = "相関係数、寄与率等                3桁（可能なら可変）"
        resprint(msgt)
        msgt = "予測値                            3桁（可変）"
        resprint(msgt)
        msgt = "２次利用されない係数              3桁（可能なら可変）"
        resprint(msgt)
        msgt = "変更は出力グリッドのメニュー［表示－書式］で可能です。"
        resprint(msgt)
        msgt = ""
        resprint(msgt)
        msgt = "テキスト用（4桁を標準桁数にする）2017/10/10より"
        resprint(msgt)
        msgt = "平均値、分散、標準偏差、歪度等    標準桁数（可変）"
        resprint(msgt)
        msgt = "パラメータ推定値                  標準桁数（可変）"
        resprint(msgt)
        msgt = "ｔ統計量等                        4桁（固定）"
        resprint(msgt)
        msgt = "確率（p<0.001の判定のため）       4桁（固定）"
        resprint(msgt)
        msgt = "相関係数、寄与率等                3桁（固定）"
        resprint(msgt)
        msgt = "２次利用されない係数              3桁（固定）"
        resprint(msgt)
        msgt = "変更はメニュー［分析－テキスト小数点桁数］で桁数を選択し、"
        resprint(msgt)
        msgt = "再度結果を表示させて下さい。"
        resprint(msgt)

        g_restextcaption = "小数点以下桁数"
        ' M_H_Function_Click also uses g_frmResultText, so asking for either help listing disposes
        ' the window of the other, and only the most recent listing stays open.
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

    End Sub

    Private Sub MAS_NLinear_Click(sender As Object, e As EventArgs) Handles MAS_NLinear.Click
        If IsNothing(g_frmSt_NLinear) = False Then g_frmSt_NLinear.Dispose()
        g_frmSt_NLinear = New frmSt_NLinear
    End Sub

    Private Sub MAMA_Anova_Click(sender As Object, e As EventArgs) Handles MAMA_Anova.Click
        If IsNothing(g_frmStm_Anova) = False Then g_frmStm_Anova.Dispose()
        g_frmStm_Anova = New frmStm_Anova
    End Sub

    Private Sub MAMAO_OEDesign_Click(sender As Object, e As EventArgs) Handles MAMAO_OEDesign.Click
        If IsNothing(g_frmOEDesign) = False Then g_frmOEDesign.Dispose()
        g_frmOEDesign = New frmOEDesign
    End Sub

    Private Sub MASU_ToData_Click(sender As Object, e As EventArgs) Handles MASU_ToData.Click
        If IsNothing(g_frmSt_ToData) = False Then g_frmSt_ToData.Dispose()
        g_frmSt_ToData = New frmSt_ToData
    End Sub

    Private Sub MAB_Est1_Click(sender As Object, e As EventArgs) Handles MAB_Est1.Click
        ' The two Bayes estimation handlers keep separate globals, so each replaces only its own
        ' window.
        If IsNothing(g_frmBayesEst1) = False Then g_frmBayesEst1.Dispose()
        g_frmBayesEst1 = New frmBayesEst1
    End Sub

    Private Sub MAB_Est2_Click(sender As Object, e As EventArgs) Handles MAB_Est2.Click
        If IsNothing(g_frmBayesEst2) = False Then g_frmBayesEst2.Dispose()
        g_frmBayesEst2 = New frmBayesEst2
    End Sub

    Private Sub MASU_DistFit_Click_1(sender As Object, e As EventArgs) Handles MASU_DistFit.Click
        If IsNothing(g_frmDistFit) = False Then g_frmDistFit.Dispose()
        g_frmDistFit = New frmDistFit
    End Sub

    Private Sub MAMT_TSeries_Click(sender As Object, e As EventArgs) Handles MAMT_TSeries.Click
        ' The time-series and panel time-series windows use different globals, so one of each can
        ' be open at the same time.
        If IsNothing(g_frmStm_TSeries) = False Then g_frmStm_TSeries.Dispose()
        g_frmStm_TSeries = New frmStm_TSeries
    End Sub

    Private Sub MAMT_PanelTSeries_Click(sender As Object, e As EventArgs) Handles MAMT_PanelTSeries.Click
        If IsNothing(g_frmPanelTSeries) = False Then g_frmPanelTSeries.Dispose()
        g_frmPanelTSeries = New frmPanelTSeries
    End Sub

End Class
