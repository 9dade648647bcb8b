''' <summary>
''' Map window that makes itself an MDI child of g_frmMDIAnalysis and shows itself when constructed,
''' then moves near the parent's top-right on load.
''' </summary>
Public Class frmMap

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmMap_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed

        ' Drops the shared reference so it no longer points at a disposed form.
        g_frmMap = Nothing

    End Sub

    Private Sub frmMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

End Class
