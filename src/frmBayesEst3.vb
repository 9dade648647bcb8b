''' <summary>
''' MDI child form that shows itself under g_frmMDIAnalysis when constructed, docks near the
''' parent's top-right on load, and clears g_frmBayesEst3 when disposed.
''' </summary>
Public Class frmBayesEst3
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()

    End Sub

    Private Sub frmBayesEst3_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing this global keeps it from still pointing at a disposed form.
        g_frmBayesEst3 = Nothing
    End Sub

    Private Sub frmBayesEst3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 0
        ' Places the form's right edge 25 pixels short of the parent's outer width.
        Left = g_frmMDIAnalysis.Width - Width - 25
    End Sub

End Class
