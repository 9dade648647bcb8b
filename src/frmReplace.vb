' Replaces text in the selected cells of the current page of g_grid and copies the results into
' the editor's visible grid. Either whole cells matching the search pattern are swapped (mode 1),
' or each occurrence inside a cell is substituted. Numeric text can then be narrowed and spaces
' removed. Option Compare Text makes InStr and the string comparisons here case-insensitive.
Option Compare Text

Imports VB = Microsoft.VisualBasic
Friend Class frmReplace
	Inherits System.Windows.Forms.Form

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim i, j As Integer
		Dim st, repc, repc2, wildcard11 As String
		Dim st1, st2 As String
		Dim st_work As String
		Dim int_repca As Integer
		Dim int_Len As Integer
		Dim ASTA_Point, int_wn As Integer
		Dim int_Stop As Integer
		' Every runtime error, and every early exit, lands at L1 and shows g_message, so the
		' message is set before each jump.
		On Error GoTo L1
		g_message = "処理できません。"
		g_editchange = 1
		wildcard11 = txtWild.Text
		int_wn = Val(txtNWild.Text)
		g_frmGridEdit.grdData.EndEdit()
		ASTA_Point = g_frmGridEdit.grdData.SelectedCells.Count - 1
		' An empty selection gives -1 here and aborts with a prompt to select a range.
		If ASTA_Point < 0 Then
			g_message = "出力範囲を指定して下さい。"
			GoTo L1
		End If
		Dim gRow1, gRow2, gCol1, gCol2, sRow1, sRow2, sCol1, sCol2 As Integer
		' RowIndex and ColumnIndex start at 0, and g_grid starts at 1. For example, rows 4 and 1
		' become sheet rows 5 and 2, so sRow1=2 and sRow2=5.
		gRow1 = g_frmGridEdit.grdData.SelectedCells(ASTA_Point).RowIndex + 1 'grid座標系
		gRow2 = g_frmGridEdit.grdData.SelectedCells(0).RowIndex + 1 'grid座標系
		gCol1 = g_frmGridEdit.grdData.SelectedCells(ASTA_Point).ColumnIndex + 1 'grid座標系
		gCol2 = g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex + 1 'grid座標系
		sRow1 = smaller(gRow1, gRow2) 'sheet座標系
		sRow2 = larger(gRow1, gRow2) 'sheet座標系
		sCol1 = smaller(gCol1, gCol2) 'sheet座標系
		sCol2 = larger(gCol1, gCol2) 'sheet座標系

		g_frmGridEdit.set_org()
	
		st_work = ""

		Dim first_value, last_value As String
		If (optMode1.Checked) Then
			Dim tmp_d As String
			repc = txtRep1.Text 'IN
			repc2 = txtRep2.Text 'OUT
			For i = sRow1 To sRow2
				For j = sCol1 To sCol2
					tmp_d = g_grid(g_currentpage, i, j)
					' In this mode the whole cell is replaced only when eq_asta matches it;
					' otherwise it is kept unchanged.
					If eq_asta(tmp_d, repc, wildcard11, int_wn) Then
						st = change_string(repc2, wildcard11, g_wild)
					Else
						st = tmp_d
					End If

					If chkZentoHan.Checked Then
						st = zentohan(st)
					End If
					If chkDelSpace.Checked Then
						st = DelSpace(st)
						st = deldspace(st)
					End If
					g_grid(g_currentpage, i, j) = st
				Next j
			Next i
		Else
			repc = txtRep1.Text 'IN
			repc2 = txtRep2.Text 'OUT
			int_repca = Len(repc2)
			For i = sRow1 To sRow2
				For j = sCol1 To sCol2
					st = CStr(g_grid(g_currentpage, i, j))
					' An empty search string skips substitution, but narrowing and space removal
					' still run.
					If repc <> "" Then
						int_stop = 0
						ASTA_Point = instr_asta_new(1, st, repc, wildcard11, int_wn)
						Do While ASTA_Point > 0
							st1 = change_string(repc, wildcard11, g_wild)
							st2 = change_string(repc2, wildcard11, g_wild)
							int_Len = InStr(ASTA_Point, st, st1)
							' Keeps int_Len-1 characters before the match and the rest after it.
							' For "abcXdef" with X at 4, that is 3 characters before and 7-3-1=3
							' after.
							st = SLeft(st, int_Len - 1) & st2 & SRight(st, Len(st) - (int_Len - 1) - Len(st1))
							' The search resumes after the inserted text, so the replacement
							' itself is not rescanned.
							ASTA_Point = instr_asta_new(int_Len + Len(st2), st, repc, wildcard11, int_wn)
							int_stop = int_stop + 1
							' After more than 1000 substitutions in one cell the run aborts,
							' leaving cells already processed changed in g_grid but not yet shown
							' in the grid.
							If int_stop > 1000 Then
								g_message = "無限ループの可能性があります。"
								GoTo L1
							End If
						Loop
					End If

					st_work = st
					If chkZentoHan.Checked Then
						st_work = zentohan(st)
					End If
					If chkDelSpace.Checked Then
						st_work = DelSpace(st_work)
						st_work = deldspace(st_work)
					End If
					g_grid(g_currentpage, i, j) = st_work
				Next j
			Next i
		End If

		first_value = g_grid(g_currentpage, sRow1, sCol2)
		last_value = g_grid(g_currentpage, sRow2, sCol2)

		For i = sRow1 To sRow2
			For j = sCol1 To sCol2
				If i = sRow1 And j = sCol2 Then
					' Item takes column then row, so the 1-based indexes drop by one.
					g_frmGridEdit.grdData.Item(j - 1, i - 1).Value = first_value
				ElseIf i = sRow2 And j = sCol2 Then
					g_frmGridEdit.grdData.Item(j - 1, i - 1).Value = last_value
				Else
					g_frmGridEdit.grdData.Item(j - 1, i - 1).Value = g_grid(g_currentpage, i, j)
				End If
			Next j
		Next i

		g_grid(g_currentpage, sRow1, sCol2) = first_value
		g_grid(g_currentpage, sRow2, sCol2) = last_value
		Exit Sub
L1:
		MsgBox(g_message, MsgBoxStyle.Exclamation)

	End Sub

	Private Function zentohan(ByVal st As String) As String
		' Only a cell that is numeric once narrowed is narrowed (a half-width one stays as it is).
		If IsNumeric(StrConv(st, VbStrConv.Narrow)) = True Then st = StrConv(st, VbStrConv.Narrow)
		zentohan = st
	End Function

	Private Sub frmReplace_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		' Any positioning error is skipped silently.
		On Error GoTo L0
		Me.Top = 50
		Me.Left = 600

		' Making cmdOK the default lets Enter run the replacement.
		Me.cmdOK.NotifyDefault(True)
		Me.AcceptButton = cmdOK

L0:
	End Sub

	 Private Sub frmReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
		 Me.Focus()
	 End Sub
End Class
