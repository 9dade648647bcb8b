Public Class frmQInput
    Public Sub New()

        InitializeComponent()
        ' New blocks here until the dialog closes, so callers read the typed answer from
        ' g_string(0) right after constructing the form.
        Me.ShowDialog()
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        g_string(0) = txtInfo.Text

        Me.Close()
    End Sub

    Private Sub frmQInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblInfo.Text = g_string(0)
        txtInfo.Text = g_string(1)
        lblComment.Text = g_string(2)
        ' All three slots are cleared after copying, so closing without OK leaves g_string(0)
        ' empty.
        g_string(0) = ""
        g_string(1) = ""
        g_string(2) = ""
    End Sub
End Class
