' Modal dialog that edits the text in cell (0,0) of the current grid page. Constructing it shows
' it at once and blocks the caller until it closes. OK stores the text in g_string(0) and sets
' g_editchange and g_answer to 1. Any close leaves g_answer at 0 unless OK ran, and clears
' g_frmSheet.
Imports System.Math
Friend Class frmSheet
	Inherits System.Windows.Forms.Form
	
	Private Sub frmSheet_Load(
		ByVal eventSender As System.Object,
		ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		g_answer = 0
		Me.Top = 100
		Me.Left = 600
		g_answer = 0
		txtSheet.Text = g_grid(g_currentpage, 0, 0)
		cmdOK.NotifyDefault(True)
		Me.AcceptButton = cmdOK
		
	End Sub
	
	Private Sub cmdOK_Click(
		ByVal eventSender As System.Object,
		ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		g_editchange = 1
		g_string(0) = txtSheet.Text
		
		g_answer = 1
		Close()
		
	End Sub
	
	Private Sub cmdCancel_Click(
		ByVal eventSender As System.Object,
		ByVal eventArgs As System.EventArgs)
		Close()
	End Sub

    Public Sub New()

        MyBase.New()
        InitializeComponent()
        ' ShowDialog runs inside the constructor, so the caller's New returns only after the
        ' dialog has closed and its globals are set.
        ShowDialog()
    End Sub

	Private Sub frmSheet_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
		g_frmSheet = Nothing
	End Sub
End Class
