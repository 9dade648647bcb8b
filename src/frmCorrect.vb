''' <summary>
''' Modal dialog that edits g_err0 in units of 10^-12. Load shows g_err0 divided by 10^-12, and the
''' set button stores Val of the text times 10^-12, so entering 5 stores 5E-12 and non-numeric text
''' stores 0.
''' </summary>
Friend Class frmCorrect

	Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		ShowDialog()
	End Sub
	
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        g_err0 = Val(txtValue.Text) * 10 ^ (-12)
        Me.Close()
	End Sub

    Private Sub frmCorrect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = 50
        Me.Left = 512
        txtValue.Text = g_err0 / 10 ^ (-12)
        cmdSet.NotifyDefault(True)
        Me.AcceptButton = cmdSet
    End Sub

    Private Sub frmCorrect_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmCorrect = Nothing
    End Sub
End Class
