' Sets the width of a span of columns in one of two grids, chosen by g_integer(0): 1 targets
' g_frmGridEdit, 2 targets g_frmResultGrid. The refresh button takes the first and last selected
' cells' columns, sets every column between them to a width computed from the text box, then calls
' the target form's size routine.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmGridWidth
	Inherits System.Windows.Forms.Form

	Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
		
		Dim t As Integer
		Dim s As Integer
		' Any runtime error shows the generic message set on the next line.
		On Error GoTo gridwidth_err
		
		g_message = "処理できません。"
		
		' With g_integer(0) neither 1 nor 2, s and t stay 0 and no grid is changed.
		If g_integer(0) = 1 Then
			t = g_frmGridEdit.grdData.SelectedCells.Count - 1
			If t < 0 Then
				g_message = "出力範囲を指定して下さい。"
				GoTo Selection_err
			Else
				' Columns are made 1-based here; only the first and last selected cells set the
				' span.
				s = g_frmGridEdit.grdData.SelectedCells(t).ColumnIndex + 1
				t = g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex + 1

			End If
		Else
			If g_integer(0) = 2 Then
				t = g_frmResultGrid.grdData.SelectedCells.Count - 1
				If t < 0 Then
					g_message = "出力範囲を指定して下さい。"
					GoTo Selection_err
				Else
					s = g_frmResultGrid.grdData.SelectedCells(t).ColumnIndex + 1
					t = g_frmResultGrid.grdData.SelectedCells(0).ColumnIndex + 1

				End If
			End If
		End If
		
		Dim l1, right As Integer
		
		l1 = smaller(s, t)
		right = larger(s, t)


		
		If Not txtGridWidth.Text = "" Then

            ' Width is 9 per unit plus 5: input 10 gives 95, and non-numeric text gives 5 because
            ' Val returns 0.
            Dim c As Double = 9 * Val(txtGridWidth.Text) + 5
			
			If g_integer(0) = 1 Then
				For counter As Integer = l1 To right
					
					' counter - 1 turns the 1-based column back into a 0-based index.
					g_frmGridEdit.grdData.Columns(counter - 1).Width = c
					
				Next 
			ElseIf g_integer(0) = 2 Then 
				
				For counter As Integer = l1 To right
					
					g_frmResultGrid.grdData.Columns(counter - 1).Width = c
					
				Next 
			End If
		End If
		
		If g_integer(0) = 1 Then
			g_frmGridEdit.set_edsize(1)
		ElseIf g_integer(0) = 2 Then 
			g_frmResultGrid.set_grsize(1)
		End If
		
		Exit Sub
		
gridwidth_err: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub
		
Selection_err: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	Private Sub frmGridWidth_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Top = 50
		Me.Left = 600
		
		If g_integer(0) = 1 Then
			Me.Text = "編集グリッド幅設定"
		ElseIf g_integer(0) = 2 Then 
			Me.Text = "出力グリッド幅設定"
		Else
			Me.Text = "グリッド幅設定"
		End If
		
		cmdRefresh.NotifyDefault(True)
		Me.AcceptButton = cmdRefresh
	End Sub
	
	Private Sub frmGridWidth_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
		g_frmGridWidth = Nothing
	End Sub
	
	Private Sub frmGridWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub
	
	Private Sub cmdRefresh_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.Disposed
		g_frmGridWidth = Nothing
		' Resetting g_integer(0) leaves no grid targeted.
		g_integer(0) = 0
	End Sub
End Class
