' Dialog that asks for a single count, stores it in g_insert and sets g_answer to 1 when Run
' confirms; Enter also triggers Run.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmInsert
    Inherits System.Windows.Forms.Form
	
	Private Sub cmdRun_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRun.Click
		' A cleared box falls back to 1, matching the prefilled default; Val turns non-numeric
		' text into 0.
		If txtInsert.Text = "" Then
			g_insert = 1
		Else
			g_insert = Val(Me.txtInsert.Text)
		End If
		
		g_answer = 1
		
		Me.Close()
	End Sub
	
	Private Sub frmInsert_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		g_answer = 0
        g_insert = 0

        Me.Top = 100
        Me.Left = 600

        Me.Text = g_string(0)
		lblInsert.Text = g_string(1)
        txtInsert.Text = "1"

        cmdRun.NotifyDefault(True)

		Me.AcceptButton = cmdRun
		
		
	End Sub

    Private Sub frmInsert_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        g_frmInsert = Nothing
    End Sub
End Class
