' Menu click handlers for the main analysis window. Most handlers open an analysis form in the
' same way: if the matching global g_ variable holds a form, that form is disposed, and then a new
' instance is created and stored in the same variable. Each global therefore points to at most one
' live instance of its form, and every click replaces the old instance instead of reusing it. Two
' globals, g_frmFTSeries and g_frmPerceptron, are each written by two handlers.
' M_H_InitColor_Click opens no form and only resets two drawing globals. No handler here calls
' Show, so anything beyond constructing the form happens in the form's own constructor.
Partial Friend Class frmMDIAnalysis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispose must run before the assignment. If the new form were stored first, the old one would
    ''' no longer be reachable through the global and would stay open and undisposed. The IsNothing
    ''' test avoids calling Dispose through Nothing on the first click. It checks only for Nothing,
    ''' so a form the user has already closed still reaches Dispose again, because the global keeps
    ''' that reference.
    ''' </summary>
    Private Sub MAMG_CRText_Click(sender As Object, e As EventArgs) Handles MAMG_CRText.Click
        If IsNothing(g_frmCRText) = False Then
            g_frmCRText.Dispose()
        End If
        g_frmCRText = New frmCRText
    End Sub

    ''' <summary>
    ''' Resets the current pattern to 0 and the selected color to 9. Other code that reads these
    ''' globals then starts from these fixed values. No form is created or disposed.
    ''' </summary>
    Private Sub M_H_InitColor_Click(sender As Object, e As EventArgs) Handles M_H_InitColor.Click
        g_currentpattern = 0
        g_currentselcolor = 9
    End Sub

    ''' <summary>
    ''' Uses the same replace-then-create pattern, storing the result in g_frmTorbitReg, even though
    ''' the menu item keeps its generic designer name.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        If IsNothing(g_frmTorbitReg) = False Then
            g_frmTorbitReg.Dispose()
        End If
        g_frmTorbitReg = New frmTorbitReg
    End Sub

    Private Sub MAME_PanelData_Click(sender As Object, e As EventArgs) Handles MAME_PanelData.Click
        If IsNothing(g_frmPanelData) = False Then
            g_frmPanelData.Dispose()
        End If
        g_frmPanelData = New frmPanelData
    End Sub

    Private Sub MAME_IVReg_Click(sender As Object, e As EventArgs) Handles MAME_IVReg.Click
        If IsNothing(g_frmIVReg) = False Then
            g_frmIVReg.Dispose()
        End If
        g_frmIVReg = New frmIVReg
    End Sub

    Private Sub MASU_MLGraph_Click(sender As Object, e As EventArgs) Handles MASU_MLGraph.Click
        If IsNothing(g_frmMLGraph) = False Then
            g_frmMLGraph.Dispose()
        End If
        g_frmMLGraph = New frmMLGraph
    End Sub


    Private Sub MASF_FreeAns_Click(sender As Object, e As EventArgs) Handles MASF_FreeAns.Click
        If IsNothing(g_frmFreeAns) = False Then
            g_frmFreeAns.Dispose()
        End If
        g_frmFreeAns = New frmFreeAns
    End Sub

    Private Sub MASM_ARate_Click(sender As Object, e As EventArgs) Handles MASM_ARate.Click
        If IsNothing(g_frmM_ARate) = False Then
            g_frmM_ARate.Dispose()
        End If
        g_frmM_ARate = New frmM_ARate
    End Sub

    Private Sub MASM_Etc_Click(sender As Object, e As EventArgs) Handles MASM_Etc.Click
        If IsNothing(g_frmM_Etc) = False Then
            g_frmM_Etc.Dispose()
        End If
        g_frmM_Etc = New frmM_Etc
    End Sub

    Private Sub MASM_ROC_Click(sender As Object, e As EventArgs) Handles MASM_ROC.Click
        If IsNothing(g_frmM_ROC) = False Then
            g_frmM_ROC.Dispose()
        End If
        g_frmM_ROC = New frmM_ROC
    End Sub

    ''' <summary>
    ''' Clicking this item twice gives one g_frmIOAnalysis form. The second click disposes the first
    ''' instance before building the new one.
    ''' </summary>
    Private Sub MAME_IOAnalysis_Click(sender As Object, e As EventArgs) Handles MAME_IOAnalysis.Click
        If IsNothing(g_frmIOAnalysis) = False Then
            g_frmIOAnalysis.Dispose()
        End If
        g_frmIOAnalysis = New frmIOAnalysis
    End Sub

    Private Sub MASU_SMatch_Click(sender As Object, e As EventArgs) Handles MASU_SMatch.Click
        If IsNothing(g_frmSMatch) = False Then
            g_frmSMatch.Dispose()
        End If
        g_frmSMatch = New frmSMatch
    End Sub

    Private Sub MAME_ETSeries_Click(sender As Object, e As EventArgs) Handles MAME_ETSeries.Click
        If IsNothing(g_frmETSeries) = False Then
            g_frmETSeries.Dispose()
        End If
        g_frmETSeries = New frmETSeries
    End Sub

    ''' <summary>
    ''' The menu item and the global use different prefixes (MAS_ versus g_frmSt_), so the pairing
    ''' is set only by this handler body.
    ''' </summary>
    Private Sub MAS_RCompare_Click(sender As Object, e As EventArgs) Handles MAS_RCompare.Click
        If IsNothing(g_frmSt_RCompare) = False Then
            g_frmSt_RCompare.Dispose()
        End If
        g_frmSt_RCompare = New frmSt_RCompare
    End Sub


    Private Sub MAMK_IRT_Click(sender As Object, e As EventArgs) Handles MAMK_IRT.Click
        If IsNothing(g_frmIRT) = False Then
            g_frmIRT.Dispose()
        End If
        g_frmIRT = New frmIRT
    End Sub

    Private Sub MAO_Nash_Click(sender As Object, e As EventArgs) Handles MAO_Nash.Click
        If IsNothing(g_frmNash) = False Then
            g_frmNash.Dispose()
        End If
        g_frmNash = New frmNash
    End Sub


    Private Sub MATG_FuncI3D_Click(sender As Object, e As EventArgs) Handles MATG_FuncI3D.Click
        If IsNothing(g_frmFuncI3D) = False Then
            g_frmFuncI3D.Dispose()
        End If
        g_frmFuncI3D = New frmFuncI3D
    End Sub

    Private Sub MATG_Func2D_Click(sender As Object, e As EventArgs) Handles MATG_Func2D.Click
        ' The menu item is named Func2D but the global and form type are frmFuncI2D. A rename must
        ' keep the global and the constructed type in step.
        If IsNothing(g_frmFuncI2D) = False Then
            g_frmFuncI2D.Dispose()
        End If
        g_frmFuncI2D = New frmFuncI2D
    End Sub


    Private Sub MAO_NonLinear_Click(sender As Object, e As EventArgs) Handles MAO_NonLinear.Click
        If IsNothing(g_frmNonLinear) = False Then
            g_frmNonLinear.Dispose()
        End If
        g_frmNonLinear = New frmNonLinear
    End Sub

    Private Sub MAMA_MAnova_Click(sender As Object, e As EventArgs) Handles MAMA_MAnova.Click
        If IsNothing(g_frmStm_MAnova) = False Then
            g_frmStm_MAnova.Dispose()
        End If
        g_frmStm_MAnova = New frmStm_MAnova
    End Sub


    ''' <summary>
    ''' On a repeat click, the current g_frmMap instance is disposed before the replacement is
    ''' created, as in the other handlers.
    ''' </summary>
    Private Sub MASG_Map_Click(sender As Object, e As EventArgs) Handles MASG_Map.Click
        If IsNothing(g_frmMap) = False Then
            g_frmMap.Dispose()
        End If
        g_frmMap = New frmMap
    End Sub

    Private Sub MAT_SumCalc_Click(sender As Object, e As EventArgs) Handles MAT_SumCalc.Click
        If IsNothing(g_frmSumCalc) = False Then
            g_frmSumCalc.Dispose()
        End If
        g_frmSumCalc = New frmSumCalc
    End Sub

    Private Sub MAT_Fourier_Click(sender As Object, e As EventArgs) Handles MAT_Fourier.Click
        If IsNothing(g_frmFourier) = False Then
            g_frmFourier.Dispose()
        End If
        g_frmFourier = New frmFourier
    End Sub

    Private Sub MAT_Recurrence_Click(sender As Object, e As EventArgs) Handles MAT_Recurrence.Click
        If IsNothing(g_frmRecurrence) = False Then
            g_frmRecurrence.Dispose()
        End If
        g_frmRecurrence = New frmRecurrence
    End Sub

    Private Sub MASU_StatMat_Click(sender As Object, e As EventArgs) Handles MASU_StatMat.Click
        If IsNothing(g_frmStatMat) = False Then
            g_frmStatMat.Dispose()
        End If
        g_frmStatMat = New frmStatMat
    End Sub


    Private Sub MASG_ScatFunc_Click(sender As Object, e As EventArgs) Handles MASG_ScatFunc.Click
        If IsNothing(g_frmScatFunc) = False Then
            g_frmScatFunc.Dispose()
        End If
        g_frmScatFunc = New frmScatFunc
    End Sub

    ''' <summary>
    ''' The MA_Signal item builds a frmMGraph and stores it in g_frmMGraph. The form opened is
    ''' chosen by this body, not by the menu name.
    ''' </summary>
    Private Sub MA_Signal_Click(sender As Object, e As EventArgs) Handles MA_Signal.Click
        If IsNothing(g_frmMGraph) = False Then
            g_frmMGraph.Dispose()
        End If
        g_frmMGraph = New frmMGraph
    End Sub

    Private Sub MA_FFT_Click(sender As Object, e As EventArgs) Handles MA_FFT.Click
        If IsNothing(g_frmFFT) = False Then
            g_frmFFT.Dispose()
        End If
        g_frmFFT = New frmFFT
    End Sub

    ''' <summary>
    ''' This method has no Handles clause, so clicks reach it only through wiring declared outside
    ''' this class part. It writes the same g_frmPerceptron as MAD_Perceptron_Click.
    ''' </summary>
    Private Sub MAEM_Perceptron_Click(sender As Object, e As EventArgs)
        If IsNothing(g_frmPerceptron) = False Then
            g_frmPerceptron.Dispose()
        End If
        g_frmPerceptron = New frmPerceptron
    End Sub

    ''' <summary>
    ''' The single-line If behaves the same as the block form above: Dispose runs only when the
    ''' global is not Nothing, and creation always follows.
    ''' </summary>
    Private Sub MA_FTSeries_Click(sender As Object, e As EventArgs) Handles MA_FTSeries.Click
        If IsNothing(g_frmFTSeries) = False Then g_frmFTSeries.Dispose()
        g_frmFTSeries = New frmFTSeries
    End Sub

    ''' <summary>
    ''' This handler shares g_frmFTSeries with MA_FTSeries_Click. Choosing either menu item disposes
    ''' the window that the other one opened, so only one frmFTSeries stays referenced.
    ''' </summary>
    Private Sub MAMT_FTSeries_Click(sender As Object, e As EventArgs) Handles MAMT_FTSeries.Click
        If IsNothing(g_frmFTSeries) = False Then g_frmFTSeries.Dispose()
        g_frmFTSeries = New frmFTSeries
    End Sub


    Private Sub MAT_MSquare_Click(sender As Object, e As EventArgs) Handles MAT_MSquare.Click
        If IsNothing(g_frmMSquare) = False Then g_frmMSquare.Dispose()
        g_frmMSquare = New frmMSquare
    End Sub

    Private Sub MAE_Finance_Click(sender As Object, e As EventArgs) Handles MAE_Finance.Click
        If IsNothing(g_frmFinance) = False Then g_frmFinance.Dispose()
        g_frmFinance = New frmFinance
    End Sub

    ''' <summary>
    ''' This handler writes g_frmPerceptron, the same global as MAEM_Perceptron_Click. Whichever
    ''' runs last owns the single live instance.
    ''' </summary>
    Private Sub MAD_Perceptron_Click(sender As Object, e As EventArgs) Handles MAD_Perceptron.Click
        If IsNothing(g_frmPerceptron) = False Then g_frmPerceptron.Dispose()
        g_frmPerceptron = New frmPerceptron
    End Sub

    ''' <summary>
    ''' The regression item stores its form in g_frmStm_Reg, following the naming of g_frmStm_MAnova
    ''' rather than the MAD_ prefix.
    ''' </summary>
    Private Sub MAD_Reg_Click(sender As Object, e As EventArgs) Handles MAD_Reg.Click
        If IsNothing(g_frmStm_Reg) = False Then g_frmStm_Reg.Dispose()
        g_frmStm_Reg = New frmStm_Reg
    End Sub

    Private Sub MAD_KNN_Click(sender As Object, e As EventArgs) Handles MAD_KNN.Click
        If IsNothing(g_frmKNN) = False Then g_frmKNN.Dispose()
        g_frmKNN = New frmKNN
    End Sub

    Private Sub MAD_Logistic_Click(sender As Object, e As EventArgs) Handles MAD_Logistic.Click
        If IsNothing(g_frmLogistic) = False Then g_frmLogistic.Dispose()
        g_frmLogistic = New frmLogistic
    End Sub

    Private Sub MAD_KMeans_Click(sender As Object, e As EventArgs) Handles MAD_KMeans.Click
        If IsNothing(g_frmKMeans) = False Then g_frmKMeans.Dispose()
        g_frmKMeans = New frmKMeans
    End Sub

    ''' <summary>
    ''' The color variant has its own global, separate from g_frmKMeans. Opening one k-means form
    ''' therefore does not dispose the other.
    ''' </summary>
    Private Sub MAD_KMeansColor_Click(sender As Object, e As EventArgs) Handles MAD_KMeansColor.Click
        If IsNothing(g_frmKMeansColor) = False Then g_frmKMeansColor.Dispose()
        g_frmKMeansColor = New frmKMeansColor
    End Sub

    Private Sub MAD_Basket_Click(sender As Object, e As EventArgs) Handles MAD_Basket.Click
        If IsNothing(g_frmBasket) = False Then g_frmBasket.Dispose()
        g_frmBasket = New frmBasket
    End Sub

    ''' <summary>
    ''' This is the last handler and repeats the pattern. Adding a new menu form means adding a
    ''' global and a handler with the same dispose-then-create order.
    ''' </summary>
    Private Sub MA_Interpolation_Click(sender As Object, e As EventArgs) Handles MA_Interpolation.Click
        If IsNothing(g_frmInterpolation) = False Then g_frmInterpolation.Dispose()
        g_frmInterpolation = New frmInterpolation
    End Sub

End Class
