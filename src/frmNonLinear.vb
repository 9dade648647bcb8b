''' <summary>
''' Opens a form as a child of the MDI analysis window, placed at its top right edge.
''' </summary>
Public Class frmNonLinear

    Public Sub New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub

    Private Sub frmNonLinear_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub
End Class
