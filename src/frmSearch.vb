' Searches the cell texts in g_grid for the current page and moves the current cell of grdData on
' g_frmGridEdit to each hit. cmdOK_Click builds a range from the grid selection, or from column 0
' of every row when chkRowName is checked, scans it in the chosen direction and stops at the first
' hit. cmdNext_Click then resumes just past the remembered hit. Both handlers share the range
' bounds and last-hit position kept in the form fields, so Next needs an OK search first. Option
' Compare Text makes the = and <> string tests here ignore case.
Option Compare Text

Imports VB = Microsoft.VisualBasic
Friend Class frmSearch
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' These are the 1-based g_grid bounds of the range set by the last OK search. When searching
	''' up, start is the larger bound, so startrow can exceed endrow.
	''' </summary>
	Dim startrow%, endrow%, startcol%, endcol%
	''' <summary>
	''' This is the last match, which Next resumes after, or the cell just before the range when
	''' the search found nothing. The column is 0 in row-name mode after a match.
	''' </summary>
	Dim currentrow%, currentcol%

	''' <summary>
	''' Finds the first hit from the start corner of the range, scanning rows and, within each row,
	''' columns. direc is the step for both loops, so an upward search reads rows bottom-up and each
	''' row right to left.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		On Error GoTo L1

		Dim irow, icol As Integer
		Dim datacon_grid As String
		g_message = "処理できません。"
		Dim sWild As String = Me.txtWild.Text
		' Val turns an empty or non-numeric box into 0.
		Dim iNWild As Integer = CType(Val(Me.txtNWild.Text), Integer)

		' Partial-match mode cannot use an empty search string, so it is rejected before any range
		' is built.
		If Me.txtSearch.Text = "" And Me.optMode2.Checked Then
			g_message = "部分一致の場合、検索文字列が空文字列だと使えません。"
			GoTo L1
		End If

		Dim hiti%, direc%, i%
		Dim r1%, r2%, c1%, c2%

		If Not chkRowName.Checked Then

			i = g_frmGridEdit.grdData.SelectedCells.Count - 1

			' A count of 1 or less means at most one selected cell, which is not accepted as a
			' range.
			If i <= 0 Then
				g_message = "複数セルの検索範囲を指定して下さい。"
				GoTo L1
			End If

			' Only the last and first selected cells are read, so the range is the rectangle they
			' span. The +1 turns 0-based grid indices into g_grid indices. For example, 0-based
			' corners (2,1) and (4,3) give r1/r2 of 3 and 5 and c1/c2 of 2 and 4.
			r1 = g_frmGridEdit.grdData.SelectedCells(i).RowIndex + 1
			r2 = g_frmGridEdit.grdData.SelectedCells(0).RowIndex + 1
			c1 = g_frmGridEdit.grdData.SelectedCells(i).ColumnIndex + 1
			c2 = g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex + 1

			If Me.optSearch1.Checked = True Then
				startrow = smaller(r1, r2)
				endrow = larger(r1, r2)
				startcol = smaller(c1, c2)
				endcol = larger(c1, c2)
				direc = 1
			Else
				startrow = larger(r1, r2)
				endrow = smaller(r1, r2)
				startcol = larger(c1, c2)
				endcol = smaller(c1, c2)
				direc = -1
			End If
		Else
			' In row-name mode only column 0 of each row is tested, over every row of the page.
			If Me.optSearch1.Checked = True Then
				startrow = 1
				endrow = g_rownumber(g_currentpage)
				startcol = 0
				endcol = 0
				direc = 1
			Else
				startrow = g_rownumber(g_currentpage)
				endrow = 1
				startcol = 0
				endcol = 0
				direc = -1
			End If
		End If

		hiti = 0
		'フォームのスタート行テキストボックスに入っている値
		For irow = startrow To endrow Step direc
			'フォームのスタート列テキストボックスに入っている値
			For icol = startcol To endcol Step direc

				'データコントロールグリッドのデータ
				datacon_grid = g_grid(g_currentpage, irow, icol)

				' Mode 3 hits non-empty, non-numeric text. Mode 4 hits non-empty numeric text for
				' which zencheck also returns True. Modes 1 and 2 hit when eq_asta returns True or
				' instr_asta_new returns more than 0.
				If Me.optMode1.Checked = True Then
					If eq_asta(datacon_grid, Me.txtSearch.Text, sWild, iNWild) = True Then
						hiti = 1
					End If
				ElseIf Me.optMode2.Checked = True Then
					If instr_asta_new(1, datacon_grid, Me.txtSearch.Text, sWild, iNWild) > 0 Then
						hiti = 1
					End If
				ElseIf Me.optMode3.Checked = True Then
					'非数値
					If Not (datacon_grid = "") And Not (IsNumeric(datacon_grid)) Then
						hiti = 1
					End If
				ElseIf Me.optMode4.Checked = True Then
					'全角数値
					If (datacon_grid <> "") And IsNumeric(datacon_grid) And zencheck(datacon_grid) Then
						hiti = 1
					End If
				End If

				'どれか１つでも当てはまるなら
				If hiti = 1 Then

					If Not chkRowName.Checked Then

						g_frmGridEdit.grdData.SelectionMode = DataGridViewSelectionMode.CellSelect

						' Each assignment moves the current cell and scrolls it into view. Both
						' range corners are visited before the match, and the match is the one
						' left current.
						g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(endcol - 1, endrow - 1)
						g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(startcol - 1, startrow - 1)
						g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(icol - 1, irow - 1)

						currentrow = irow
						currentcol = icol
					Else

						' FullRowSelect highlights the whole matching row. The grid's first column
						' is used as its current cell.
						g_frmGridEdit.grdData.SelectionMode = DataGridViewSelectionMode.FullRowSelect

						g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(0, endrow - 1)
						g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(0, startrow - 1)
						g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(0, irow - 1)

						currentrow = irow
						currentcol = 0
					End If

					' Stopping here leaves currentrow and currentcol on the hit, which is where
					' cmdNext_Click resumes.
					Exit Sub
				End If
			Next icol
		Next irow
		If hiti = 0 Then
			' Example: searching down with startcol 2 sets currentcol to 1. Next then starts at
			' column 1+1=2, the first column of the range.
			currentrow = startrow
			currentcol = startcol - direc
			MsgBox("検索文字列が見つかりません。", MsgBoxStyle.Exclamation)
		End If

		Exit Sub

L1:
		' Validation failures and any runtime error both land here. The message shown is the
		' generic text unless a check replaced it.
		MsgBox(g_message, MsgBoxStyle.Exclamation)

	End Sub

	''' <summary>
	''' Resumes after the last hit, moving toward the far row of the range in the direction now
	''' selected. That direction may differ from the one used by OK.
	''' </summary>
	Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
		On Error GoTo L0

		Dim irow As Integer
		Dim icol As Integer
		Dim datacon_grid As String
		g_message = "処理できません。"
		Dim sWild As String = Me.txtWild.Text
		Dim iNWild As Integer = CType(Val(Me.txtNWild.Text), Integer)

		If Me.txtSearch.Text = "" And Me.optMode2.Checked Then
			g_message = "部分一致の場合、検索文字列が空文字列だと使えません。"
			GoTo L0
		End If

		' The stored range must still fit the row and column counts of the current page.
		If endcol > g_colnumber(g_currentpage) Or larger(startrow, endrow) > g_rownumber(g_currentpage) Then
			g_message = "範囲を再設定して検索から始めて下さい。"
			GoTo L0
		End If

		' Equal start and end bounds are read as "no search run yet", which is the case while all
		' the fields are still 0.
		If startrow = endrow And startcol = endcol Then
			g_message = "最初に1回検索を実行して下さい。"
			GoTo L0
		End If
		' 1度検索を実行する必要あり

		Dim hiti%, direc%
		Dim r1%, r2%, c1%, c2%, ccur%

		' Bounds are taken from whichever corner lies in the search direction. Example: after an
		' upward OK that set startrow 5, endrow 3, startcol 4 and endcol 2, searching down gives
		' r2=5, c1=2 and c2=4.
		If Me.optSearch1.Checked = True Then
			'ダウン方向の処理
			r1 = currentrow
			If startrow <= endrow Then
				r2 = endrow
				c1 = startcol
				c2 = endcol
			Else
				r2 = startrow
				c1 = endcol
				c2 = startcol
			End If

			'前回見つかったセルの次の列から始める
			ccur = currentcol + 1
			'direc = 上方向に検索する時は、マイナス右方向に検索する時はプラス
			direc = 1 'LtoR
		Else
			'アップ方向の処理
			r1 = currentrow
			If startrow <= endrow Then
				r2 = startrow
				c1 = endcol
				c2 = startcol
			Else
				r2 = endrow
				c1 = startcol
				c2 = endcol
			End If

			'前回見つかったセルの次の列から始める
			ccur = currentcol - 1
			'direc = 上方向に検索する時は、マイナス右方向に検索する時はプラス
			direc = -1  'RtoL
		End If

		hiti = 0
		' Only the row of the last hit starts at ccur. In row-name mode ccur is 1 or -1 against a
		' c2 of 0, so that row's loop runs zero times and the search moves on to the next row.
		For irow = r1 To r2 Step direc
			'最初の行の処理
			'前回検索した行の場合
			If irow = currentrow Then
				For icol = ccur To c2 Step direc
					'データコントロールグリッドのデータ
					datacon_grid = g_grid(g_currentpage, irow, icol)
					If Me.optMode1.Checked = True Then
						If eq_asta(datacon_grid, Me.txtSearch.Text, sWild, iNWild) = True Then
							hiti = 1
						End If
					ElseIf Me.optMode2.Checked = True Then
						If instr_asta_new(1, datacon_grid, Me.txtSearch.Text, sWild, iNWild) > 0 Then
							hiti = 1
						End If
					ElseIf Me.optMode3.Checked = True Then
						'非数値
						If Not (datacon_grid = "") And Not (IsNumeric(datacon_grid)) Then
							hiti = 1
						End If
					ElseIf Me.optMode4.Checked = True Then
						'全角数値
						If (datacon_grid <> "") And IsNumeric(datacon_grid) And zencheck(datacon_grid) Then
							hiti = 1
						End If
					End If

					'どれか１つでも当てはまるなら
					If hiti = 1 Then

						If Not chkRowName.Checked Then

							g_frmGridEdit.grdData.SelectionMode = DataGridViewSelectionMode.CellSelect

							' Unlike OK, only the match is made current here, without visiting the
							' range corners first.
							g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(icol - 1, irow - 1)

							currentrow = irow
							currentcol = icol
						Else

							g_frmGridEdit.grdData.SelectionMode = DataGridViewSelectionMode.FullRowSelect

							g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(0, irow - 1)

							currentrow = irow
							currentcol = 0
						End If

						Exit Sub
					End If
				Next icol
			Else
				'直前に処理した行でない場合
				'範囲の最初の列から始める
				For icol = c1 To c2 Step direc
					'データコントロールグリッドのデータ
					datacon_grid = g_grid(g_currentpage, irow, icol)
					If Me.optMode1.Checked = True Then
						If eq_asta(datacon_grid, Me.txtSearch.Text, sWild, iNWild) = True Then
							hiti = 1
						End If
					ElseIf Me.optMode2.Checked = True Then
						If instr_asta_new(1, datacon_grid, Me.txtSearch.Text, sWild, iNWild) > 0 Then
							hiti = 1
						End If
					ElseIf Me.optMode3.Checked = True Then
						'非数値
						If Not (datacon_grid = "") And Not (IsNumeric(datacon_grid)) Then
							hiti = 1
						End If
					ElseIf Me.optMode4.Checked = True Then
						'全角数値
						If (datacon_grid <> "") And IsNumeric(datacon_grid) And zencheck(datacon_grid) Then
							hiti = 1
						End If
					End If

					'どれか１つでも当てはまるなら
					If hiti = 1 Then

						If Not chkRowName.Checked Then

							g_frmGridEdit.grdData.SelectionMode = DataGridViewSelectionMode.CellSelect

							g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(icol - 1, irow - 1)

							currentrow = irow
							currentcol = icol
						Else

							g_frmGridEdit.grdData.SelectionMode = DataGridViewSelectionMode.FullRowSelect

							g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(0, irow - 1)

							currentrow = irow
							currentcol = 0
						End If

						Exit Sub
					End If
				Next icol
			End If
		Next irow

		' currentrow and currentcol are left on the last hit, so pressing Next again repeats the
		' same fruitless scan.
		If hiti = 0 Then
			MsgBox("検索文字列が見つかりません。", MsgBoxStyle.Exclamation)
		End If

		Exit Sub
L0:
		MsgBox(g_message, MsgBoxStyle.Exclamation)

	End Sub

	''' <summary>
	''' Places the form at fixed screen coordinates and makes Enter trigger cmdOK. Any error skips
	''' the remaining steps without a message.
	''' </summary>
	Private Sub frmSearch_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		On Error GoTo L0


		Me.Top = 50
		Me.Left = 600

		Me.cmdOK.NotifyDefault(True)
		Me.AcceptButton = cmdOK

L0:
	End Sub

	Private Sub frmSearch_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
		' Clears the global reference to this form once it has closed.
		g_frmSearch = Nothing
	End Sub

	Private Sub frmSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
		' Clicking the form background gives the form focus.
		Me.Focus()
	End Sub
End Class
