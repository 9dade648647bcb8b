' Dialog that collects a row and column position into shared globals, setting g_answer to 1 only
' when the Run button confirms it.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmInsSheet
    Inherits System.Windows.Forms.Form
	
	Private Sub cmdRun_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRun.Click
		' Each blank box defaults to 1; Val reads leading digits, so "3x" gives 3 and non-numeric
		' text gives 0.
		If txtRow.Text = "" And txtCol.Text = "" Then
			g_insRow = 1
			g_insCol = 1
		ElseIf txtRow.Text = "" And txtCol.Text <> "" Then 
			g_insRow = 1
			g_insCol = Val(Me.txtCol.Text)
		ElseIf txtRow.Text <> "" And txtCol.Text = "" Then 
			g_insRow = Val(Me.txtRow.Text)
			g_insCol = 1
		Else 
			g_insRow = Val(Me.txtRow.Text)
			g_insCol = Val(Me.txtCol.Text)
		End If
		
		g_answer = 1
		
		Me.Close()
	End Sub
	
	Private Sub frmInsSheet_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Resetting here means closing the form without Run leaves g_answer at 0.
		g_answer = 0
        g_insert = 0

        Me.Top = 100
        Me.Left = 600
        Me.Text = g_string(0)

        cmdRun.NotifyDefault(True)

		Me.AcceptButton = cmdRun
		
		
	End Sub
	
	Private Sub frmInsSheet_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Clears the shared reference once the form closes.
        g_frmInsSheet = Nothing
    End Sub

    Private Sub frmInsSheet_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub
End Class
