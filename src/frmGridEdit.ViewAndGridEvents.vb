' Event handlers for a paged grid editor. They save pages to a file, move between pages, route
' toolbar clicks and shortcut keys to menu handlers, and keep edits in the grid control in step
' with the shared array g_grid(page, row, col), where row 0 and column 0 hold the names and a
' control cell (r, c) maps to g_grid(page, r + 1, c + 1). Two flags coordinate this: g_togmode = 1
' lets CellValueChanged copy edits into g_grid, and g_rowcoldisp = 1 lets CurrentCellChanged
' refresh the status bar and cell text box. Multi-cell operations clear both flags while they
' work, call set_org before changing anything (Undo calls change_grid_org), then call
' from_gridcontrol and set_edsize. g_editchange marks unsaved edits, and the closing prompt
' depends on it.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmGridEdit
	Inherits System.Windows.Forms.Form
	
	Public Sub M_F_ASave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_ASave.Click
		
		' Any runtime error jumps to the handler, which closes file 1 and reports that the file
		' cannot be written.
		On Error GoTo paste

        ' Commits any cell still being edited so that it reaches g_grid before the data is
        ' written.
        grdData.EndEdit()

        If g_selfilename = "" Then
			MsgBox("名前を付けてグリッドデータを保存して下さい。", 48)
			Exit Sub
		End If

		' A return value of 1 means failure, and g_message then holds the reason.
		If set_maxrowcol() = 1 Then
			MsgBox(g_message, 48)
			Exit Sub
        End If

		Dim ans As Integer
		' MsgBox style 1 is OK/Cancel and returns 2 for Cancel; later, style 4 is Yes/No and
		' returns 6 or 7, and 48 is the exclamation icon.
		ans = MsgBox("編集中のグリッドデータを上書き保存してよろしいですか？", 1)
		If ans = 2 Then
			Exit Sub
        End If

        Dim i, j, k, m As Integer
        Dim csv As Integer

        Dim s As String

		' CSV output holds only the current page, with no counts or comments. g_fcol picks the
		' first column written: 0 keeps the row names and 1 drops them.
		If UCase(SRight(g_selfilename, 3)) = "CSV" Then
			csv = 1
			ans = MsgBox("csv ファイルには現在ページだけが出力されます。", 1)
			If ans = 2 Then
				Exit Sub
            End If

            ans = MsgBox("今の行名をそのまま残しますか？", 4)
            If ans = 6 Then
                g_fcol = 0
            ElseIf ans = 7 Then 
                g_fcol = 1
            Else
                Exit Sub
            End If
		Else
			csv = 0
		End If

		' Nothing is written when the path ends in a backslash, and g_editchange then stays 1.
		If g_selfilename <> "" And Mid(g_selfilename, Len(g_selfilename), 1) <> "\" Then
			
			FileOpen(1, g_selfilename, OpenMode.Output)
			
			If csv = 0 Then
				
                ' Native format: a header line "pages,maxrows,maxcols", then for each page a line
                ' "rows,cols" followed by rows 0 to rows, each holding columns 0 to cols. For
                ' example, a page with g_rownumber 2 and g_colnumber 3 writes "2,3" and then 3
                ' lines of 4 fields.
                PrintLine(1, CStr(g_pagenumber) + "," + CStr(g_maxrownumber) + "," + CStr(g_maxcolnumber))
				For j = 0 To g_pagenumber - 1
					
					
                    PrintLine(1, CStr(g_rownumber(j)) + "," + CStr(g_colnumber(j)))

                    For k = 0 To g_rownumber(j)
                        For i = 0 To g_colnumber(j)
                            s = g_grid(j, k, i)
                            ' Commas and double quotes inside a cell are replaced by the tokens
                            ' <\c> and <\q>, so "a,b" is written as a<\c>b and splitting a line on
                            ' commas still gives one field per cell.
                            s = change_string(s, ",", "<\c>")
                            s = change_string(s, """", "<\q>")
                            If i = g_colnumber(j) Then
                                PrintLine(1, s)
                            Else
                                ' Print with no line break keeps every cell of a row on one line;
                                ' only the last column ends the line.
                                Print(1, s + ",")
                            End If
                        Next i
                    Next k
                Next j
				
				' After all grids come two comment lines per page, in page order.
				For j = 0 To g_pagenumber - 1
					PrintLine(1, g_pagecomment(j, 0))
                    PrintLine(1, g_pagecomment(j, 1))
                Next j
            Else
                j = g_currentpage


                For k = 0 To g_rownumber(j)
                    For i = g_fcol To g_colnumber(j)
                        s = g_grid(j, k, i)
                        s = change_string(s, ",", "<\c>")
                        s = change_string(s, """", "<\q>")
                        If i = g_colnumber(j) Then
                            PrintLine(1, s)
                        Else
                            Print(1, s + ",")
                        End If
                    Next i
                Next k
            End If

            FileClose(1)
            ' Clearing g_editchange here is what the FormClosing handler checks to confirm that
            ' the save succeeded.
            g_editchange = 0
        End If 
        Exit Sub
paste:
        FileClose(1)
        MsgBox(g_selfilename + "に書き込めません", 48)
        ' Resets the current cell to the top-left after a failed write.
        grdData.CurrentCell = grdData.Item(0, 0)

    End Sub

	Public Sub M_T_StrCat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_T_StrCat.Click
		grdData.EndEdit()
		set_org()
        ' Any earlier instance is disposed so that only one of these forms exists at a time.
        If Not IsNothing(g_frmStrCat) Then g_frmStrCat.Dispose()
        g_frmStrCat = New frmStrCat
    End Sub

	Public Sub M_V_Grid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_V_Grid.Click
		grdData.EndEdit()
        If Not IsNothing(g_frmGridWidth) Then g_frmGridWidth.Dispose()

		g_integer(0) = 1

		g_frmGridWidth = New frmGridWidth
    End Sub

	Public Sub M_V_First_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_V_First.Click
		grdData.EndEdit()
        ' CellClick may have switched to row or column header selection, so each page move
        ' restores plain cell selection first.
        grdData.SelectionMode = DataGridViewSelectionMode.CellSelect

        g_currentpage = 0
		change_page()
		set_edsize(0)
		grdData.Focus()
    End Sub

	Public Sub M_V_Last_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_V_Last.Click
		grdData.EndEdit()
        grdData.SelectionMode = DataGridViewSelectionMode.CellSelect

        ' With g_pagenumber 3 this goes to page index 2; change_page and set_edsize then redraw
        ' the grid for that page.
        g_currentpage = g_pagenumber - 1
		change_page()
		set_edsize(0)
		grdData.Focus()
    End Sub

	Public Sub M_V_Next_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_V_Next.Click
		grdData.EndEdit()
        grdData.SelectionMode = DataGridViewSelectionMode.CellSelect

        ' On the last page, Next does nothing but refocus the grid, and Previous behaves the same
        ' way on page 0.
        If g_currentpage < g_pagenumber - 1 Then
			g_currentpage = g_currentpage + 1
			change_page()
			set_edsize(0)
		End If


		grdData.Focus()
    End Sub

	Public Sub M_V_Previous_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_V_Previous.Click
		grdData.EndEdit()
        grdData.SelectionMode = DataGridViewSelectionMode.CellSelect

        If g_currentpage > 0 Then
			g_currentpage = g_currentpage - 1
			change_page()
			set_edsize(0)
		End If
		grdData.Focus()
    End Sub

	Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
		' Buttons are recognised by their image index; an index outside 0 to 10 does nothing.
		Select Case e.Button.ImageIndex
			
			Case 0
				M_F_New_Click(sender, e)
			Case 1
				M_F_Open_Click(sender, e)
			Case 2
				M_F_ASave_Click(sender, e)
			Case 3
				M_V_First_Click(sender, e)
			Case 4
				M_V_Previous_Click(sender, e)
			Case 5
				M_V_Next_Click(sender, e)
			Case 6
				M_V_Last_Click(sender, e)
			Case 7
				M_E_Cut_Click(sender, e)
			Case 8
				M_E_Copy_Click(sender, e)
			Case 9
				M_E_Paste_Click(sender, e)
			Case 10
				M_E_Undo_Click(sender, e)


		End Select
	End Sub

	Private Sub frmEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub

	Private Sub ToolBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBar1.Click
		Me.Focus()
	End Sub

	Private Sub StatusBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBar1.Click
		Me.Focus()
	End Sub

	Private Sub M_E_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Undo.Click
		grdData.EndEdit()

        ' Restores the state saved by the last set_org call, then resizes the grid display.
        change_grid_org()
		set_edsize(0)

    End Sub

	Private Sub M_V_Form_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_V_Form.Click
		grdData.EndEdit()
        If Not IsNothing(g_frmEdGridFormat) Then g_frmEdGridFormat.Dispose()
        g_frmEdGridFormat = New frmEdGridFormat
    End Sub

	Private Sub grdData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdData.Click
		Me.Focus()
	End Sub

	Private Sub M_E_RCName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_RCName.Click
		
		On Error GoTo paste

		g_message = "処理できません。"

        grdData.EndEdit()

        ' Row names and column names are merged pairwise, so the grid must be square.
        If Not grdData.RowCount = grdData.ColumnCount Then
            MsgBox("行数と列数が等しくなければ使えません。", 48)
            Exit Sub
        End If

        Dim i As Integer
		Dim r, c As String
		' Indexes 1 to n are used for row/column i - 1, and s(0) stays unused.
		Dim s(g_rownumber(g_currentpage)) As String
		
		For i = 1 To g_rownumber(g_currentpage)
			r = grdData.Rows(i - 1).HeaderCell.Value 
			c = grdData.Columns(i - 1).HeaderCell.Value 
			
			' Merge rule: if one name is empty, the other wins, and equal names are kept. For
			' example, row "A" with an empty column name gives "A" for both.
			If r <> "" And c = "" Then
				s(i) = r
			ElseIf r = "" And c <> "" Then 
				s(i) = c
			ElseIf r = "" And c = "" Then 
				s(i) = ""
			ElseIf r = c Then 
				s(i) = r
			ElseIf r <> c Then 
				' Conflicting names stop the command before set_org, so the grid is left
				' unchanged.
				MsgBox("行名と列名が違っています。片方を消して下さい。", 48)
				Exit Sub
			End If
		Next i
		
		set_org()
        For i = 1 To g_rownumber(g_currentpage)
            grdData.Rows(i - 1).HeaderCell.Value = s(i)
        Next i
        For i = 1 To g_rownumber(g_currentpage)
            grdData.Columns(i - 1).HeaderCell.Value = s(i)
        Next i
        ' The headers were changed directly in the control, so from_gridcontrol is called to carry
        ' them back.
        from_gridcontrol()
		set_edsize(0)
		g_editchange = 1
        Exit Sub
paste:
        MsgBox(g_message, 48)
    End Sub

	Private Sub M_I_EAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_I_EAdd.Click
		
		On Error GoTo L0

		grdData.EndEdit()
		
		' Both flags are cleared so that adding the row neither copies cells into g_grid nor
		' refreshes the status bar halfway through.
		g_rowcoldisp = 0
		g_togmode = 0
		g_insert = 1
		
		set_org()
		
		r_add(g_insert)
        ' The new last row is named "@": it sits at index g_rownumber in g_grid, whose row 0 holds
        ' names, and at g_rownumber - 1 in the control.
        g_grid(g_currentpage, g_rownumber(g_currentpage), 0) = "@"
		grdData.Rows(g_rownumber(g_currentpage) - 1).HeaderCell.Value = "@"

        g_editchange = 1
		
		set_edsize(0)
		g_rowcoldisp = 1
		g_togmode = 1
		
		grdData.CurrentCell = grdData.Item(0, g_rownumber(g_currentpage) - 1)
		' The status bar shows one-based values as "page/pages  (row,col)", for example "2/3
		' (1,4)". It is written here in case the current cell did not change.
		StatusBarPanel1.Text = Format(g_currentpage + 1, "") & "/" & Format(g_pagenumber, "") & "  (" & Format(grdData.CurrentCell.RowIndex + 1, "") & "," & Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = CStr(grdData.CurrentCell.Value)

        Exit Sub
' On failure the flags are restored and the selection goes back to the top-left cell.
L0:
		
		g_editchange = 1
		g_rowcoldisp = 1
		g_togmode = 1
		
        grdData.CurrentCell = grdData.Item(0, 0)
        StatusBarPanel1.Text = Format(g_currentpage + 1, "") & "/" & Format(g_pagenumber, "") & "  (" & Format(grdData.CurrentCell.RowIndex + 1, "") & "," & Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = CStr(grdData.CurrentCell.Value)

    End Sub

    Private Sub grdData_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdData.CellClick
        currentrow = e.RowIndex
        currentcol = e.ColumnIndex
        ' Index -1 means a header. Clicking the corner selects every cell, while a row or column
        ' header switches to selecting whole rows or columns.
        If (e.ColumnIndex = -1) And (e.RowIndex = -1) Then
            txtCellData.Text = ""
            grdData.SelectionMode = DataGridViewSelectionMode.CellSelect
            grdData.SelectAll()
        ElseIf e.ColumnIndex = -1 Then
            Me.txtCellData.Text = ""
            grdData.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        ElseIf e.RowIndex = -1 Then
            Me.txtCellData.Text = ""
            grdData.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
        Else
            txtCellData.Text = CStr(grdData.CurrentCell.Value)
        End If
    End Sub

    Private Sub grdData_CellValueChanged(ByVal sender As Object,ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdData.CellValueChanged
        If g_togmode = 1 Then
            g_editchange = 1
            g_analysis = 0
            Dim col As Integer
            Dim row As Integer
            col = grdData.CurrentCell.ColumnIndex
            row = grdData.CurrentCell.RowIndex
            ' The value is read from the current cell and stored with the +1 offset that skips the
            ' name row and column of g_grid.
            g_grid(g_currentpage, row + 1, col + 1) = grdData.CurrentCell.Value
        End If
    End Sub

    Private Sub grdData_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdData.CurrentCellChanged
        If g_rowcoldisp = 1 AndAlso grdData.CurrentCell IsNot Nothing Then
            StatusBarPanel1.Text = Format(g_currentpage + 1, "") & "/" & Format(g_pagenumber, "") & "  (" & Format(grdData.CurrentCell.RowIndex + 1, "") & "," & Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
            txtCellData.Text = CStr(grdData.CurrentCell.Value)
        End If
    End Sub

    Private Sub grdData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdData.KeyDown
        ' Shift+Delete is checked before plain Delete, so it cuts rather than clears.
        If (e.Modifiers And Keys.Shift) = Keys.Shift And e.KeyCode = Keys.Delete Then
            M_E_Cut_Click(sender, e)
        ElseIf (e.Modifiers And Keys.Shift) = Keys.Shift And e.KeyCode = Keys.Insert Then
            M_E_Paste_Click(sender, e)
        ElseIf (e.Modifiers And Keys.Control) = Keys.Control And e.KeyCode = Keys.C Then
            M_E_Copy_Click(sender, e)
        ElseIf (e.Modifiers And Keys.Control) = Keys.Control And e.KeyCode = Keys.V Then
            M_E_Paste_Click(sender, e)
        ElseIf e.KeyCode = Keys.Delete Then
            g_editchange = 1
            g_analyzed = 0
            g_rowcoldisp = 0
            g_togmode = 0
            Dim rowcount, rowcount_ As Integer
            rowcount = grdData.SelectedCells.Count
            ' Pressing Delete with no cells selected only shows a message; the handler below also
            ' restores both flags.
            If rowcount < 1 Then
                g_message = "出力範囲を指定して下さい。"
                GoTo paste
            End If
            Dim topcol, botcol As Integer
            Dim i, j As Integer

            ' The first and last selected cells decide the undo snapshot below and the cell that
            ' becomes current afterwards.
            topcol = smaller(grdData.SelectedCells.Item(0).ColumnIndex, grdData.SelectedCells.Item(rowcount - 1).ColumnIndex)
            botcol = larger(grdData.SelectedCells.Item(0).ColumnIndex, grdData.SelectedCells.Item(rowcount - 1).ColumnIndex)
            rowcount_ = smaller(grdData.SelectedCells.Item(0).RowIndex, grdData.SelectedCells.Item(rowcount - 1).RowIndex)
            rowcount = larger(grdData.SelectedCells.Item(0).RowIndex, grdData.SelectedCells.Item(rowcount - 1).RowIndex)

            ' A single selected cell is cleared without calling set_org.
            If rowcount_ <> rowcount Or topcol <> botcol Then 
                set_org()
            End If

            ' Every selected cell is cleared, and no other. The control is cleared while
            ' g_togmode is 0, so CellValueChanged does not write to g_grid again.
            For i = 0 To grdData.SelectedCells.Count - 1
                g_grid(g_currentpage, grdData.SelectedCells(i).RowIndex + 1, grdData.SelectedCells(i).ColumnIndex + 1) = ""
                grdData.SelectedCells(i).Value = ""
            Next i

            g_rowcoldisp = 1
            g_togmode = 1
            ' grdData.Item takes (column, row), so this moves to the top-left of the selection.
            grdData.CurrentCell = grdData.Item(topcol, rowcount_)
            Exit Sub
paste:
            g_rowcoldisp = 1
            g_togmode = 1
            MsgBox(g_message, 48)

        End If
    End Sub

    Private Sub M_E_Symmetric_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_E_Symmetric.Click

        On Error GoTo paste

        g_message = "処理できません。"

        Dim errnum As Integer
        Dim cellnum As Integer
        Dim s1, s2 As String
        Dim s(g_rownumber(g_currentpage)) As String


        grdData.EndEdit()
        ' The grid must be square because each cell is paired with its mirror across the diagonal.
        If Not grdData.RowCount = grdData.ColumnCount Then
            MsgBox("行数と列数が等しくなければ使えません。", 48)
            Exit Sub
        End If
        
        set_org()

        errnum = 0
		
		Dim i, j As Integer
		' Each pair is visited once (j >= i). An empty side is filled from the other, so if column
		' 0, row 2 holds "x" and column 2, row 0 is empty, both become "x".
		For i = 0 To g_rownumber(g_currentpage) - 1
			For j = i To g_rownumber(g_currentpage) - 1
				
                s1 = grdData.Item(i, j).Value 
                s2 = grdData.Item(j, i).Value 
                
				If s1 <> "" And s2 = "" Then 
                    grdData.Item(j, i).Value = s1
                ElseIf s1 = "" And s2 <> "" Then 
                    grdData.Item(i, j).Value = s2
                ElseIf s1 <> "" And s2 <> "" And s1 <> s2 Then 
                    ' Conflicting pairs are left as they are; the loop keeps going and reports
                    ' once at the end.
                    errnum = 1
                End If
				
			Next j
		Next i
		
		If errnum = 1 Then MsgBox("対応するセルに違った値が入力されています。(cmdM_E_Symmetric)", 48)
        from_gridcontrol()
        set_edsize(0)
        g_editchange = 1
        Exit Sub
paste:
        MsgBox(g_message, 48)
    End Sub

	Private Sub frmGridEdit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
		grdData.EndEdit()
    End Sub

    Private Sub frmGridEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If g_editchange = 1 Then
            Dim ans As Integer
            ' MsgBox style 3 is Yes/No/Cancel: Yes (6) saves, Cancel (2) keeps the form open, and
            ' No closes it without saving.
            If g_newfile = 1 Then 
                ans = MsgBox("グリッドデータの変更を保存しますか？", 3)
                If ans = 6 Then
                    M_F_Save_Click(M_F_Save, New System.EventArgs())
                ElseIf ans = 2 Then 
                    e.Cancel = True
                End If
            Else
                ans = MsgBox("グリッドデータ " + g_fname + " の変更を保存しますか？", 3)
                If ans = 6 Then
                    ' g_editchange stays 1 if that save was cancelled or failed, so the form
                    ' stays open.
                    M_F_ASave_Click(M_F_ASave, New System.EventArgs())
                    If g_editchange = 1 Then e.Cancel = True
                ElseIf ans = 2 Then 
                    e.Cancel = True
                End If
            End If

        End If
    End Sub

	Private Sub sjis_utf(ByVal fn As String)
		
		On Error GoTo L0
		
		Dim strm, strm2 As Object
		Dim fpre, fesuf As String
		
		' If there is no dot, InStrRev returns 0 and the test becomes whether the whole name has
		' at most 4 characters.
		Dim InStrer As Integer = InStrRev(fn, ".")
		
		If Len(fn) - InStrer <= 4 Then
			
			fpre = SLeft(fn, InStrer - 1)
			' For example, "data.csv" has length 8 with the dot at position 5, so the suffix is
			' "csv" and the output is "data_utf8.csv".
			fesuf = SRight(fn, Len(fn) - InStrer)
			
			
			strm = CreateObject("ADODB.Stream")
			' Type 2 is a text stream. The file is read as Shift-JIS text and copied into a UTF-8
			' stream, which converts the characters.
			strm.Type = 2
			strm.charset = "shift-jis"
			strm.open()
			
			strm.loadfromfile(fn)
			strm.position = 0
			
			strm2 = CreateObject("ADODB.Stream")
			strm2.Type = 2
			strm2.charset = "utf-8"
			strm2.open()
			
			strm.copyto(strm2)
			strm2.position = 0
			
			If Len(fn) - InStrer <= 4 Then
				
                fn = fpre + "_utf8." + fesuf
				' Save option 1 only creates a new file and fails if the target exists, which
				' sends control to the handler and its message about a file with the same name.
				strm2.savetofile(fn, 1)
            End If
			strm2.close()
			strm.close()
		Else
			
			MsgBox("4文字以内の拡張子のあるファイルに利用して下さい。", 48)
			
        End If
        Exit Sub
L0:
        ' State 1 means the stream is open, so only streams that were opened get closed.
        If Not IsNothing(strm2) AndAlso strm2.State = 1 Then strm2.close()
        If Not IsNothing(strm) AndAlso strm.State = 1 Then strm.close()
        MsgBox("同名のファイルがある可能性があります。書き換えの実行を中止します。", 48)

    End Sub

	Private Sub txtAnalysis_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnalysis.TextChanged
		' The text box is saved as the first of the two comment lines for the current page.
		g_pagecomment(g_currentpage, 0) = txtAnalysis.Text
    End Sub
End Class
