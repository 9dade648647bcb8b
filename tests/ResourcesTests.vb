''' <summary>
''' The forms whose designers read resources (their icons, the grid editor's toolbar images, the
''' title and sample pictures) open from their menu items without an exception.
''' </summary>
Public Class ResourcesTests
    ''' <summary>
    ''' Opens every listed form in one session over one typed sheet; the test passes if no click
    ''' throws.
    ''' </summary>
    <Fact>
    Public Sub EachFormThatReadsResourcesOpensFromItsMenu()
        ' Names of menu items on the main analysis window, looked up by name through App.Member
        ' rather than as typed fields.
        Dim main = {"M_A_E_AHP", "M_A_E_C_Chaos", "M_A_Correct", "M_A_O_DEA", "MASU_Data", "M_A_E_Dematel",
                    "M_A_E_C_Fractal3D", "M_A_E_C_Fractal2D", "M_A_T_G_Func", "MAME_IOAnalysis", "M_A_E_ISM", "M_A_E_KSIM",
                    "M_A_Kengaku", "M_A_O_LP", "M_A_E_D_Photo3D", "M_A_O_Queue", "M_H_Color", "M_H_Decimal", "M_A_E_Rough",
                    "M_A_S_C_C1", "M_A_S_C_C2", "M_A_S_C_C3", "M_A_S_CBase", "M_A_S_Correl", "M_A_S_N_Density", "M_A_S_N_Prob",
                    "MASE_Ratio", "MASE_Mean", "M_A_S_Q_Ftest", "MASG_SGraph2D", "M_A_S_Num", "M_A_S_Q_Q1", "M_A_S_Q_Q2",
                    "M_A_S_Q_Q3", "M_A_S_Q_Q4", "M_A_S_Q_Q5", "M_A_S_Q_Q6", "M_A_S_Q_Q7", "M_A_S_QBase", "M_A_S_Q_Menu",
                    "MASU_Standard", "MASM_Trend", "MAMA_Anova", "MAMC_Can", "MAMG_Cluster", "MAMG_Correspond", "MAMD_Disc",
                    "MAMG_PComp", "MAMR_Quant1", "MAMG_Quant3", "MAMR_Reg", "MAMT_TSeries"}
        ' Names of menu items on the grid editor window, looked up the same way.
        Dim grid = {"M_T_Calc", "M_V_Form", "M_V_Grid", "M_I_PAdd", "M_I_CAdd", "MTS_Replace", "MTS_Search", "M_E_Sheet",
                    "MTS_RData", "M_T_StrCat", "M_E_Field"}
        App.Run(Sub()
                    ' A two-column numeric sheet with a header row and row labels, so forms that
                    ' read the grid on opening have data.
                    App.TypeSheet(New String(,) {{"", "a", "b"}, {"1", "1", "2"}, {"2", "3", "5"}})
                    For Each item In main
                        App.Click(App.Member(g_frmMDIAnalysis, item))
                    Next
                    ' Clicked after the main-window items, in the same session and against the
                    ' same sheet.
                    For Each item In grid
                        App.Click(App.Member(g_frmGridEdit, item))
                    Next
                End Sub)
    End Sub
End Class
