''' <summary>
''' A finance-variable picker that opens as a child of the shared analysis window. It fills its
''' combo box on load and clears its global reference when disposed.
''' </summary>
Public Class frmFinance

    Public Sub New()
        InitializeComponent()
        Me.MdiParent = Main.g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmFinance_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the global reference means code that checks it sees no live form after
        ' disposal.
        Main.g_frmFinance = Nothing
    End Sub

    Private Sub frmFinance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Pins the form to the parent's right edge, 25 pixels in.
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25

        '** Comboに格納する変数をセット
        cmbVar.Items.Clear()
        cmbVar.Items.Add("売上高")
        cmbVar.Items.Add("売上原価")
        cmbVar.Items.Add("@売上純利益")
        cmbVar.Items.Add("販売費・一般管理費")
        cmbVar.Items.Add("研究開発費")
        cmbVar.Items.Add("減価償却費")
        cmbVar.Items.Add("@EBIT")
        cmbVar.Items.Add("法人税")
        cmbVar.Items.Add("@アンレバード純利益")
        ' Shows the first item, so the box never starts blank.
        cmbVar.Text = cmbVar.Items(0)
    End Sub

End Class
