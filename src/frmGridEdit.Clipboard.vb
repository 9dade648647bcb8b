' Handlers on the grid-editing form that move the current sheet between the page store g_grid, the
' grdData control, the clipboard and the printer, and that transpose, rename or add sheets. g_grid
' is indexed (page, row, column), with row 0 and column 0 of each page holding the header texts,
' so grid cell (column j, row i) is g_grid(page, i + 1, j + 1). Editing handlers call set_org
' before they change data and set g_editchange, and they hold g_rowcoldisp and g_togmode False
' while writing cells. Copy writes Tab-separated, CRLF-ended text, and both pastes read that form
' back through del_dqcr, get_row_col2 and set_copydata into g_copydata.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmGridEdit
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Transposes the current page. A 3-row, 5-column page becomes 5 rows by 3 columns, and its row
	''' headers become column headers. Other pages are copied aside and written back unchanged
	''' because g_grid is rebuilt to new maximum sizes.
	''' </summary>
	Public Sub M_E_eXchange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_eXchange.Click
		
		'変数の宣言
		Dim i, j, ii As Integer
		Dim l_rtemp, l_ctemp As Integer
		Dim minrow, maxcol As Integer
		Dim temp_grid(,,) As Object
		Dim temp_cell(,) As String
		
		On Error GoTo ErrorHandler
		
		grdData.EndEdit()
		
		g_rowcoldisp = False
		g_editchange = True
		l_rtemp = g_rownumber(g_currentpage)
		l_ctemp = g_colnumber(g_currentpage)
		grdData.SelectionMode = DataGridViewSelectionMode.CellSelect
		
		'一時格納変数を設定
		ReDim temp_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
		' Every page is copied out before the ReDim further down, because ReDim without Preserve
		' discards g_grid. Bounds are inclusive so the header row and column 0 are kept.
		For ii = 0 To g_pagenumber - 1
			minrow = g_rownumber(ii)
			For i = 0 To minrow
				maxcol = g_colnumber(ii)
				For j = 0 To maxcol
					temp_grid(ii, i, j) = g_grid(ii, i, j)
				Next j
			Next i
		Next ii
		
		'行列ヘッダー名をコピー
		ReDim temp_cell(l_rtemp, l_ctemp)
		For j = 1 To l_ctemp
			temp_cell(0, j) = grdData.Columns(j - 1).HeaderCell.Value
		Next j
		For i = 1 To l_rtemp
			temp_cell(i, 0) = grdData.Rows(i - 1).HeaderCell.Value
			For j = 1 To l_ctemp
				temp_cell(i, j) = grdData.Item(j - 1, i - 1).Value
			Next j
		Next i
		
		' Row and column counts are swapped, and the maxima are recomputed over all pages. With
		' pages of 3x5 and 4x4, transposing the first page gives 5x3, so g_maxrownumber becomes 5.
		g_rownumber(g_currentpage) = l_ctemp
		g_colnumber(g_currentpage) = l_rtemp
		g_maxrownumber = 0
		g_maxcolnumber = 0
		For ii = 0 To g_pagenumber - 1
			If g_maxrownumber < g_rownumber(ii) Then
				g_maxrownumber = g_rownumber(ii)
			End If
			If g_maxcolnumber < g_colnumber(ii) Then
				g_maxcolnumber = g_colnumber(ii)
			End If
		Next ii
		ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
		For ii = 0 To g_currentpage - 1
			minrow = g_rownumber(ii)
			For i = 0 To minrow
				maxcol = g_colnumber(ii)
				For j = 0 To maxcol
					g_grid(ii, i, j) = temp_grid(ii, i, j)
				Next j
			Next i
		Next ii
		'表示シートの交換代入
		For j = 0 To l_ctemp
			For i = 0 To l_rtemp
				' Element (i, j) moves to (j, i), header row and column included, while the corner
				' (0, 0) stays in place.
				g_grid(g_currentpage, j, i) = temp_grid(g_currentpage, i, j)
			Next i
		Next j
		For ii = g_currentpage + 1 To g_pagenumber - 1
			minrow = g_rownumber(ii)
			For i = 0 To minrow
				maxcol = g_colnumber(ii)
				For j = 0 To maxcol
					g_grid(ii, i, j) = temp_grid(ii, i, j)
				Next j
			Next i
		Next ii
		' The grid takes the old column count as its row count, and the header loops read
		' temp_cell with its indices swapped to match.
		grdData.RowCount = l_ctemp
		grdData.ColumnCount = l_rtemp
		g_togmode = False
		For j = 1 To l_rtemp
			grdData.Columns(j - 1).HeaderCell.Value = temp_cell(j, 0)
		Next j
		For i = 1 To l_ctemp
			grdData.Rows(i - 1).HeaderCell.Value = temp_cell(0, i)
			For j = 1 To l_rtemp
				grdData.Text = temp_cell(j, i)
				grdData.Item(j - 1, i - 1).Value = temp_cell(j, i)
			Next j
		Next i
		grdData.CurrentCell = grdData.Item(0, 0)
		StatusBarPanel1.Text = Format((g_currentpage + 1), "") & "/" & Format(g_pagenumber, "") & "  (" & Format((grdData.CurrentCell.RowIndex + 1), "") & "," & Format((grdData.CurrentCell.ColumnIndex + 1), "") & ")"
		txtCellData.Text = grdData.CurrentCell.Value
		
		g_togmode = True
		
		Call set_edsize(0)
' Execution falls through to this label after success as well, so the current cell and txtCellData
' are reset on both paths.
ErrorHandler: 
		g_rowcoldisp = True
		grdData.CurrentCell = grdData.Item(0, 0)
		txtCellData.Text = grdData.CurrentCell.Value
		
	End Sub
	
	''' <summary>
	''' Copies the whole current page with headers. The first line is the corner cell followed by
	''' the column headers, and each later line is a row header followed by its cells. The row count
	''' comes from grdData.RowCount and the column count from g_colnumber.
	''' </summary>
	Public Sub M_E_AllCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_AllCopy.Click
		Dim ClipboardString, StringToCopy As String
		Dim i, j As Integer
		
		On Error GoTo ErrorHandler
		
		grdData.EndEdit()
		g_rowcoldisp = False
		
		ClipboardString = ""
		g_togmode = False
		StringToCopy = g_grid(g_currentpage, 0, 0)
		For j = 0 To g_colnumber(g_currentpage) - 1
			StringToCopy = StringToCopy & vbTab & g_grid(g_currentpage, 0, j + 1)
		Next j
		ClipboardString = ClipboardString & StringToCopy & vbCrLf
		
		For i = 0 To grdData.RowCount - 1
			StringToCopy = g_grid(g_currentpage, i + 1, 0)
			For j = 0 To g_colnumber(g_currentpage) - 1
				StringToCopy = StringToCopy & vbTab & (g_grid(g_currentpage, i + 1, j + 1))
			Next j
			ClipboardString = ClipboardString & StringToCopy & vbCrLf
		Next i
		
		Clipboard.SetDataObject(ClipboardString)
		
' Reached after success by fall-through as well as after an error.
ErrorHandler: 
		g_togmode = True
		g_rowcoldisp = True
		grdData.CurrentCell = grdData.Item(0, 0)
	End Sub
	
	''' <summary>
	''' Set True at the start of M_E_Copy_Click and False only after the clipboard is written.
	''' M_E_Cut_Click reads it after calling copy to decide whether to clear cells.
	''' </summary>
	Private m_copyFailed As Boolean
	
	''' <summary>
	''' Copies the selected rectangle as Tab-separated lines. The rectangle is taken from the first
	''' and last entries of SelectedCells, and values are read from g_grid rather than the control.
	''' </summary>
	Public Sub M_E_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Copy.Click
		Dim i, j, i0, i1, j0, j1 As Integer
		Dim ClipboardString, StringToCopy, H As String
		m_copyFailed = True
		
		On Error GoTo ErrorHandler
		
		grdData.EndEdit()
		g_rowcoldisp = False
		
		Dim l_cnt As Integer = grdData.SelectedCells.Count '選択されたセル数の取得
		If l_cnt < 1 Then
			g_message = "範囲を指定して下さい。"
			GoTo ErrorHandler1
		End If
		
		'選択されたデータをクリップボードにコピー
		j0 = smaller(grdData.SelectedCells.Item(0).ColumnIndex, grdData.SelectedCells.Item(l_cnt - 1).ColumnIndex) '太さの開始col
		j1 = larger(grdData.SelectedCells.Item(0).ColumnIndex, grdData.SelectedCells.Item(l_cnt - 1).ColumnIndex) '太さの終了col
		i0 = smaller(grdData.SelectedCells.Item(0).RowIndex, grdData.SelectedCells.Item(l_cnt - 1).RowIndex) '高さの開始row
		i1 = larger(grdData.SelectedCells.Item(0).RowIndex, grdData.SelectedCells.Item(l_cnt - 1).RowIndex) '高さの終了row
		
		g_togmode = False
		ClipboardString = ""
		For i = i0 To i1
			StringToCopy = ""
			For j = j0 To j1
				H = CStr(g_grid(g_currentpage, i + 1, j + 1))
				' The first field on a line has no leading Tab, so each line holds j1 - j0 Tabs.
				If j = j0 Then
					StringToCopy = H
				Else
					StringToCopy = StringToCopy & vbTab & H
				End If
			Next j
			ClipboardString = ClipboardString & StringToCopy & vbCrLf
		Next i
		Clipboard.SetDataObject(ClipboardString)
		m_copyFailed = False
		
' Reached after success, when m_copyFailed is False and the sub exits, and after a runtime error,
' when the flag is still True and the failure message is shown.
ErrorHandler: 
		g_togmode = True
		g_rowcoldisp = True
		If m_copyFailed Then
			g_message = "クリップボードへのコピーに失敗しました。"
			GoTo ErrorHandler1
		End If
		Exit Sub
ErrorHandler1: 
		g_rowcoldisp = True
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Cuts by computing the same rectangle, delegating the copy to M_E_Copy_Click, and clearing
	''' cells only if that copy succeeded.
	''' </summary>
	Public Sub M_E_Cut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Cut.Click
		Dim i, j, i0, i1, j0, j1 As Integer
		
		On Error GoTo ErrorHandler
		
		grdData.EndEdit()
		g_rowcoldisp = False
		
		Dim l_cnt As Integer = grdData.SelectedCells.Count '選択されたセル数の取得
		If l_cnt < 1 Then
			g_message = "範囲を指定して下さい。"
			GoTo ErrorHandler1
		End If
		
		j0 = smaller(grdData.SelectedCells.Item(0).ColumnIndex, grdData.SelectedCells.Item(l_cnt - 1).ColumnIndex)
		j1 = larger(grdData.SelectedCells.Item(0).ColumnIndex, grdData.SelectedCells.Item(l_cnt - 1).ColumnIndex)
		i0 = smaller(grdData.SelectedCells.Item(0).RowIndex, grdData.SelectedCells.Item(l_cnt - 1).RowIndex)
		i1 = larger(grdData.SelectedCells.Item(0).RowIndex, grdData.SelectedCells.Item(l_cnt - 1).RowIndex)
		
		' 選択されたデータをクリップボードにコピー
		M_E_Copy_Click(M_E_Copy, New System.EventArgs)
		' The copy handler shows its own message on failure, so this path only restores state.
		If m_copyFailed Then
			GoTo ErrorHandler
		End If
		
		'データをカット
		set_org()
		g_rowcoldisp = False
		For i = i0 To i1
			For j = j0 To j1
				' Cleared in both g_grid (with the +1 header offset) and the control so the two
				' stay in step.
				g_grid(g_currentpage, i + 1, j + 1) = ""
				grdData.Item(j, i).Value = ""
			Next j
		Next i
		grdData.Show()
		
' Also reached after a successful cut, and it leaves the current cell at the top-left of the cut
' rectangle.
ErrorHandler: 
		g_rowcoldisp = True
		grdData.CurrentCell = grdData.Item(j0, i0)
		grdData.Focus()
		Exit Sub
ErrorHandler1: 
		g_rowcoldisp = True
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	''' <summary>
	''' Replaces line breaks inside each double-quoted run so they cannot split a row when the text
	''' is parsed later. CR LF becomes "##", a lone CR becomes "@" and LF becomes "#", which keeps
	''' the string length n unchanged. For example, a quoted a, CR, LF, b becomes a##b. On a runtime
	''' error it returns the input unchanged and sets g_message.
	''' </summary>
	Private Function del_dqcr(ByVal st As String) As String
		Dim i, k, l, n As Integer
		Dim f As String
		Dim chk As Char
		
		On Error GoTo ErrorHandler
		
		l = 1
		f = st
		n = Len(f)
		Do
			i = InStr(l, f, """")
			If i > 0 Then
				k = 1
				Do
					chk = CChar(Mid(f, i + k, 1))
					' A quoted run ends at the next double quote, a Tab or the end of the string.
					If i + k > n Or Asc(chk) = 9 Or chk = """" Then
						Exit Do
					Else
						Select Case Asc(chk)
							Case 13 'Carriage Return　キャリッジリターン（0x0D）
								If Mid(f, i + k, 2) = vbCrLf Then
									' Left part i + k - 1, plus 2, plus right part n - i - k - 1
									' equals n, so later positions stay valid.
									f = SLeft(f, i + k - 1) & "##" & SRight(f, n - i - k - 1)
								Else
									f = SLeft(f, i + k - 1) & "@" & SRight(f, n - i - k)
								End If
							Case 10 'Line Feed　ラインフィード =LF（0x0A）
								f = SLeft(f, i + k - 1) & "#" & SRight(f, n - i - k)
							Case Else
						End Select
					End If
					k = k + 1
				Loop 
				' The search resumes after the closing character so that a closing quote is not
				' taken as a new opening one.
				l = i + k + 1
			Else
				Exit Do
			End If
		Loop 
		del_dqcr = f
		Exit Function
ErrorHandler: 
		f = st
		g_message = "ダブルクオーテーション間の改行の除去に問題があります。(del_dqcr)"
		del_dqcr = f
	End Function
	
	''' <summary>
	''' Replaces the whole current page with clipboard text. The first line supplies the corner and
	''' column headers, and the first field of each later line supplies that row's header.
	''' </summary>
	Public Sub M_E_AllPaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_AllPaste.Click
		Dim i, j, k As Integer
		Dim ClipboardString As String
		Dim irtemp, jctemp As Integer
		Dim p0 As Integer
		Dim newLineTemp As String
		Dim newLineIndex As Integer
		
		On Error GoTo ErrorHandler
		
		grdData.EndEdit()
		grdData.CurrentCell = grdData.Item(0, 0)
		Call set_org()
		g_editchange = True
		
		' クリップボードにあるデータをグリッドに貼り付ける。
		ClipboardString = Clipboard.GetText
		p0 = InStr(1, ClipboardString, vbCrLf)
		If p0 > 0 Then
			newLineTemp = vbCrLf
			newLineIndex = 2
		Else
			newLineTemp = vbCr
			newLineIndex = 1
		End If
		ClipboardString = del_dqcr(ClipboardString)
		k = get_row_col2(ClipboardString, irtemp, jctemp)
		' A return value of 1 from get_row_col2 is treated as failure, and the message comes from
		' g_message.
		If k = 1 Then
			GoTo ErrorHandler
		End If
		' The counts include the header line and header field. Three lines of 4 fields give 2 data
		' rows by 3 data columns, while a single line or a single field is rejected.
		If irtemp <= 1 Or jctemp <= 1 Then
			g_message = "行と列には１つ以上の成分がないと全貼付けできません。"
			GoTo ErrorHandler
		End If
		jctemp = jctemp - 1
		irtemp = irtemp - 1
		
		g_rowcoldisp = False
		g_togmode = False
		
		g_rownumber(g_currentpage) = 1
		g_colnumber(g_currentpage) = 1
		grdData.SelectionMode = DataGridViewSelectionMode.CellSelect
		
		grdData.CurrentCell = grdData.Item(0, 0)
		' The grid is shrunk to 1x1, and rc_add grows it by the difference. For 2 rows by 3
		' columns that is rc_add(1, 2).
		grdData.RowCount = 1
		grdData.ColumnCount = 1
		Call rc_add(irtemp - grdData.RowCount, jctemp - grdData.ColumnCount)
		
		' set_copydata receives the full sizes including headers, so g_copydata row 0 and column 0
		' hold header text.
		Call set_copydata(ClipboardString, irtemp + 1, jctemp + 1) '整理されたcopydataが作成される
		'表のheaderの設定
		'set_orgと同じ処理をVariantとコンソール上で操作しているため以下の処理
		
		grdData.TopLeftHeaderCell.Value = g_copydata(0, 0)
		For j = 0 To jctemp - 1
			grdData.Columns(j).HeaderCell.Value = g_copydata(0, j + 1)
		Next j
		For i = 0 To irtemp - 1
			grdData.Rows(i).HeaderCell.Value = g_copydata(i + 1, 0)
			For j = 0 To jctemp - 1
				grdData.Item(j, i).Value = g_copydata(i + 1, j + 1)
			Next j
		Next i
		
		Call from_gridcontrol()
		Call set_edsize(0)
		g_togmode = True
		g_rowcoldisp = True
		grdData.CurrentCell = grdData.Item(0, 0)
		StatusBarPanel1.Text = Format((g_currentpage + 1), "") & "/" & Format(g_pagenumber, "") & "  (" & Format((grdData.CurrentCell.RowIndex + 1), "") & "," & Format((grdData.CurrentCell.ColumnIndex + 1), "") & ")"
		txtCellData.Text = grdData.CurrentCell.Value
		Exit Sub
ErrorHandler: 
		g_togmode = True
		g_rowcoldisp = True
		grdData.CurrentCell = grdData.Item(0, 0)
		txtCellData.Text = ""
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Pastes clipboard text as plain cells, without headers, with its top-left at the current
	''' cell. Overflow past the grid edge is handled by asking the user.
	''' </summary>
	Public Sub M_E_Paste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Paste.Click
		Dim i, j As Integer
		Dim ClipboardString, stemp As String
		Dim m0, n0, m1, n1 As Integer
		
		Dim irtemp, jctemp As Integer
		
		On Error GoTo ErrorHandler
		
		grdData.EndEdit()
		g_rowcoldisp = False
		
		m0 = grdData.CurrentCell.RowIndex 'm0 has already zero base.
		n0 = grdData.CurrentCell.ColumnIndex
		' range の  cut & paste トライ
		' クリップボードにあるデータをグリッドに貼り付ける。
		' 貼付けエリアの左上隅のセル範囲がグリッドコントロール内にあり、貼付け範囲がグリッドコントロールを超える場合は範囲の拡張が行われる。
		
		'  grid に変更があるのでここで元に戻す data の設定
		Call set_org()
		g_editchange = True
		
		' クリップボードにあるデータをグリッドに貼り付ける。
		ClipboardString = Clipboard.GetText
		ClipboardString = del_dqcr(ClipboardString)
		stemp = ClipboardString
		j = get_row_col2(stemp, irtemp, jctemp)
		If j = 1 Then
			GoTo ErrorHandler
		End If
		
		Call set_copydata(ClipboardString, irtemp, jctemp)
		' m1 and n1 are the bottom-right target. With the current row at 8, 3 clipboard rows and
		' 10 grid rows, m1 is 10, which passes the last row (9), and Yes adds 10 - 10 + 1 = 1 row.
		m1 = m0 + irtemp - 1
		n1 = n0 + jctemp - 1
		If m1 > grdData.RowCount - 1 Or n1 > grdData.ColumnCount - 1 Then
			i = MsgBox("範囲を拡張して貼り付けますか？", MsgBoxStyle.YesNoCancel, "範囲拡張")
			If i = MsgBoxResult.Yes Then
				If m1 > grdData.RowCount - 1 Then
					j = m1 - grdData.RowCount + 1
					Call r_add(j)
				End If
				If n1 > grdData.ColumnCount - 1 Then
					j = n1 - grdData.ColumnCount + 1
					Call c_add(j)
				End If
			Else
				' No clips the paste to the existing grid. Cancel leaves without writing cells,
				' although set_org has already run and g_editchange is set.
				If i = MsgBoxResult.No Then
					m1 = grdData.RowCount - 1
					n1 = grdData.ColumnCount - 1
				Else
					g_rowcoldisp = True
					Exit Sub
				End If
			End If
		End If
		
		g_togmode = False
		For i = 0 To irtemp - 1
			For j = 0 To jctemp - 1
				' This test drops the cells that fall outside the clipped target when No was
				' chosen.
				If i + m0 <= m1 And j + n0 <= n1 Then
					' Here g_copydata starts at index 0 with data, since this path has no header
					' row, and g_grid needs the +1 offset.
					g_grid(g_currentpage, i + m0 + 1, j + n0 + 1) = g_copydata(i, j)
					grdData.Item(j + n0, i + m0).Value = g_copydata(i, j)
				End If
			Next j
		Next i
		g_togmode = True
		' change page setings if it is requiered.
		Call set_edsize(0)
		g_rowcoldisp = True
		grdData.CurrentCell = grdData.Item(n0, m0)
		StatusBarPanel1.Text = Format((g_currentpage + 1), "") & "/" & Format(g_pagenumber, "") & "  (" & Format(grdData.CurrentCell.RowIndex + 1, "") & "," & Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
		txtCellData.Text = grdData.CurrentCell.Value
		g_rowcoldisp = True
		grdData.Focus()
		Exit Sub
ErrorHandler: 
		g_rowcoldisp = True
		grdData.Focus()
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		txtCellData.Text = ""
	End Sub
	
	Public Sub M_T_Data_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_T_Data.Click
		grdData.EndEdit()
		Call set_org()
		' Any earlier output form is disposed before a new one replaces the reference in
		' g_frmDataOutput.
		If Not IsNothing(g_frmDataOutput) Then
			g_frmDataOutput.Dispose()
		End If
		'load frmDataOutput
		g_frmDataOutput = New frmDataOutput
	End Sub
	
	Public Sub M_E_Sheet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Sheet.Click
		grdData.EndEdit()
		g_frmSheet = New frmSheet
		' A nonzero g_answer means the dialog was accepted. It is reset to 0 so the next dialog
		' check starts fresh.
		If g_answer = 0 Then
			Exit Sub
		End If
		g_answer = 0
		Call set_org()
		g_editchange = True
		' The entered text arrives in g_string(0), is stored as the page's corner cell
		' g_grid(page, 0, 0), and is then cleared.
		g_grid(g_currentpage, 0, 0) = g_string(0)
		grdData.TopLeftHeaderCell.Value = g_string(0)
		g_string(0) = ""
		grdData.CurrentCell = grdData.Item(0, 0)
	End Sub
	
	Public Sub M_E_Field_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Field.Click
		Dim i As Integer
		
		grdData.EndEdit()
		
		' A value of 1 asks frmField for column names, and the Record handler passes False for row
		' names. Entered names come back in g_field, indexed from 1.
		g_fieldorrecord = 1
		g_string(0) = "列名入力"
		g_frmField = New frmField
		If g_answer = 0 Then
			Exit Sub
		End If
		g_answer = 0
		Call set_org()
		g_editchange = True
		For i = 1 To g_colnumber(g_currentpage)
			g_grid(g_currentpage, 0, i) = g_field(i)
		Next i
		For i = 1 To g_colnumber(g_currentpage)
			grdData.Columns(i - 1).HeaderCell.Value = g_field(i)
		Next i
		Call set_edsize(0)
		grdData.CurrentCell = grdData.Item(0, 0)
	End Sub
	
	Public Sub M_E_Record_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Record.Click
		Dim i As Integer
		
		grdData.EndEdit()
		
		' False selects row names in frmField.
		g_fieldorrecord = False
		g_string(0) = "行名入力"
		g_frmField = New frmField
		If g_answer = 0 Then
			Exit Sub
		End If
		g_answer = 0
		Call set_org()
		g_editchange = True
		For i = 1 To g_rownumber(g_currentpage)
			g_grid(g_currentpage, i, 0) = g_field(i)
		Next i
		For i = 1 To g_rownumber(g_currentpage)
			Me.grdData.Rows(i - 1).HeaderCell.Value = g_field(i)
		Next i
		Call set_edsize(0)
		Me.grdData.CurrentCell = Me.grdData.Item(0, 0)
	End Sub

	Private Sub M_F_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Print.Click
		grdData.EndEdit()
		Try
			PrintDocument1.DefaultPageSettings = PageSetting
			' StrPrint holds the whole grid as text, and PrintPage consumes it page by page.
			StrPrint = gridtotext(grdData)
			PrintDialog1.Document = PrintDocument1
			If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
				PrintDocument1.Print()
			Else
				Exit Sub
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Measures how many characters of StrPrint fit in the margin area, less one line height, then
	''' draws them and keeps the rest for the next page. Of 5000 characters with 3000 fitting, page
	''' 1 draws 3000 and leaves 2000. After the last page StrPrint is rebuilt from the grid, so a
	''' later print starts from the full text.
	''' </summary>
	Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
		Dim _Font As New System.Drawing.Font("ＭＳ ゴシック", 10.5)
		Dim FormattedText As String
		Dim LinesFilled As Integer
		Dim CharsFitted As Integer
		Dim FormatPrint As New StringFormat()
		Dim PaintRegion As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, _
		  e.MarginBounds.Width, e.MarginBounds.Height)
		Dim Size As New SizeF(e.MarginBounds.Width, _
		  e.MarginBounds.Height - _Font.GetHeight(e.Graphics))
		e.Graphics.MeasureString(StrPrint, _
		  _Font, Size, FormatPrint, _
		  CharsFitted, LinesFilled)
		FormattedText = StrPrint.Substring(0, CharsFitted)
		e.Graphics.DrawString(FormattedText, _Font, _
		  Brushes.Black, PaintRegion, FormatPrint)
		If CharsFitted < StrPrint.Length Then
			StrPrint = StrPrint.Substring(CharsFitted)
			e.HasMorePages = True
		Else
			e.HasMorePages = False
			StrPrint = gridtotext(grdData)
		End If
		_Font.Dispose()
	End Sub

	Private Sub M_F_PSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_PSetup.Click
		' The margins are saved because the dialog edits PageSetting directly.
		Dim ms(3) As Double

		grdData.EndEdit()
		ms(0) = PageSetting.Margins.Left
		ms(1) = PageSetting.Margins.Right
		ms(2) = PageSetting.Margins.Top
		ms(3) = PageSetting.Margins.Bottom
		' Margins are held in hundredths of an inch; the dialog shows them in millimetres and turns
		' them back.
		PageSetupDialog1.EnableMetric = True
		PageSetupDialog1.PageSettings = PageSetting

		' A cancelled dialog puts the saved margins back.
		If PageSetupDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
			PageSetting.Margins.Left = ms(0)
			PageSetting.Margins.Right = ms(1)
			PageSetting.Margins.Top = ms(2)
			PageSetting.Margins.Bottom = ms(3)
		End If
	End Sub

	''' <summary>
	''' Appends a new empty page sized g_insRow by g_insCol and makes it current. When g_editaddmode
	''' is nonzero the dialog is skipped and a 1x1 page is added, and the mode is reset to 0.
	''' </summary>
	Public Sub M_I_PAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_I_PAdd.Click
		'シート追加処理
		Dim i, j, ll As Integer
		Dim temp_R(), temp_C() As Integer
		Dim l_rtemp, l_ctemp As Integer
		Dim temp_comment(,) As String
		
		On Error GoTo ErrorHandler
		
		grdData.EndEdit()
		
		If g_editaddmode = 0 Then
			g_string(0) = "シートの追加"
			g_frmInsSheet = New frmInsSheet
			If g_answer = 0 Then
				Exit Sub
			End If
		Else
			g_insRow = 1
			g_insCol = 1
			g_editaddmode = 0
		End If
		g_answer = 0
		
		g_rowcoldisp = False
		Call set_org()
		g_editchange = True
		'一時格納変数を設定
		ReDim temp_R(g_pagenumber - 1)
		ReDim temp_C(g_pagenumber - 1)
		For j = 0 To g_pagenumber - 1
			temp_R(j) = g_rownumber(j)
			temp_C(j) = g_colnumber(j)
		Next j
		'変数を一時的に格納 g_grid, g_rownumber, g_colnumber
		g_maxrownumber = g_insRow
		g_maxcolnumber = g_insCol
		For j = 0 To g_pagenumber - 1
			If g_maxrownumber < temp_R(j) Then
				g_maxrownumber = temp_R(j)
			End If
			If g_maxcolnumber < temp_C(j) Then
				g_maxcolnumber = temp_C(j)
			End If
		Next j
		'対応する行,列のlengthでgridを再定義
		ReDim g_grid(g_pagenumber, g_maxrownumber, g_maxcolnumber)
		ReDim g_rownumber(g_pagenumber)
		ReDim g_colnumber(g_pagenumber)
		'行列個数を設定
		For ll = 0 To g_pagenumber - 1
			l_rtemp = temp_R(ll)
			For i = 0 To l_rtemp
				l_ctemp = temp_C(ll)
				For j = 0 To l_ctemp
					g_grid(ll, i, j) = org_grid(ll, i, j)
				Next j
			Next i
			g_rownumber(ll) = temp_R(ll)
			g_colnumber(ll) = temp_C(ll)
		Next ll
		g_rownumber(g_pagenumber) = g_insRow
		g_colnumber(g_pagenumber) = g_insCol
		
		' Page comments are grown the same way, copied aside and then restored, and the new page
		' gets empty comments.
		ReDim temp_comment(g_pagenumber - 1, 1)
		For i = 0 To g_pagenumber - 1
			temp_comment(i, 0) = g_pagecomment(i, 0)
			temp_comment(i, 1) = g_pagecomment(i, 1)
		Next i
		g_pagenumber = g_pagenumber + 1
		ReDim g_pagecomment(g_pagenumber - 1, 1)
		For i = 0 To g_pagenumber - 2
			g_pagecomment(i, 0) = temp_comment(i, 0)
			g_pagecomment(i, 1) = temp_comment(i, 1)
		Next i
		g_pagecomment(g_pagenumber - 1, 0) = ""
		g_pagecomment(g_pagenumber - 1, 1) = ""
		' The new last page becomes current, and change_page runs after every array has been
		' resized.
		g_currentpage = g_pagenumber - 1
		Call change_page()
		Call set_edsize(0)
		StatusBarPanel1.Text = Format((g_currentpage + 1), "") & "/" & Format(g_pagenumber, "") & "  (" & Format((grdData.CurrentCell.RowIndex + 1), "") & "," & Format((grdData.CurrentCell.ColumnIndex + 1), "") & ")"
		txtCellData.Text = grdData.CurrentCell.Value
ErrorHandler: 
		g_rowcoldisp = True
		grdData.Focus()
	End Sub
End Class
