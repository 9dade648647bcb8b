Public Class StartTests
    <Fact>
    Public Sub TheProgramStartsWithItsMenusTheGridEditorAndTheTitle()
        App.Start()
        App.Run(Sub()
                    Assert.Same(g_frmMDIAnalysis, Global.CAnalysis.My.MyProject.Application.OpenForms(0))
                    Assert.True(g_frmMDIAnalysis.IsMdiContainer)
                    Assert.True(g_frmMDIAnalysis.MenuStrip1.Items.Count = 3)
                    Assert.Same(g_frmMDIAnalysis, g_frmGridEdit.MdiParent)
                    Assert.NotNull(g_frmTitle)
                End Sub)
    End Sub
End Class
