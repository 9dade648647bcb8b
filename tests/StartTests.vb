''' <summary>
''' Starts the program, then checks on its running loop that the first open form is the MDI
''' container, holding the three menus and the grid editor, and that the title was shown.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub TheProgramStartsWithItsMenusTheGridEditorAndTheTitle()
        App.Start()
        App.Run(Sub()
                    Assert.Same(g_frmMDIAnalysis, Global.CAnalysis.My.MyProject.Application.OpenForms(0))
                    Assert.True(g_frmMDIAnalysis.IsMdiContainer)
                    ' The three menus must appear among the strip's items; other items may also be
                    ' present.
                    Assert.Subset(New HashSet(Of ToolStripItem)(g_frmMDIAnalysis.MenuStrip1.Items.Cast(Of ToolStripItem)), New HashSet(Of ToolStripItem) From {g_frmMDIAnalysis.M_OpenEdit, g_frmMDIAnalysis.M_Analysis, g_frmMDIAnalysis.M_Help})
                    Assert.Same(g_frmMDIAnalysis, g_frmGridEdit.MdiParent)
                    Assert.True(App.TitleShown)
                End Sub)
    End Sub
End Class
