' Inserts and deletes sheets, rows and columns in the grid editor, keeping the per-page store
' (g_grid, g_rownumber, g_colnumber, g_pagecomment) in step with the DataGridView grdData. The
' click handlers end any cell edit and get a count from a dialog form or from the current
' selection. They then call set_org and either rebuild the page arrays themselves or call the r_
' and c_ helpers, and finally refresh the status bar and txtCellData. The helpers resize grdData
' first, then adjust the shared bounds g_maxrownumber and g_maxcolnumber (calling reset_grid when
' a bound changes), store the new count for g_currentpage, and call from_gridcontrol.
' g_rowcoldisp, and in the row and column code g_togmode, are held at 0 while the grid changes and
' are set back to 1 on both the normal and the error paths.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmGridEdit
	Inherits System.Windows.Forms.Form
#Region "Macro"
	''' <summary>
	''' Inserts a new empty sheet at g_currentpage and pushes the current sheet and every later one
	''' up by one index; the new sheet's size is taken from g_insRow and g_insCol, which are read
	''' after the dialog form is created.
	''' </summary>
	Public Sub M_I_PInsert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_I_PInsert.Click
		' Any error jumps to L0, which only restores g_rowcoldisp; the success path also falls
		' through L0.
		On Error GoTo L0
		grdData.EndEdit()


		g_string(0) = "シートの挿入"


        g_frmInsSheet = New frmInsSheet
        ' A g_answer of 0 after the dialog form is created cancels the insert before anything is
        ' changed.
        If g_answer = 0 Then
			Exit Sub
		End If

		g_answer = 1
		g_rowcoldisp = 0

		' set_org runs before g_grid is reallocated, because the ReDim below clears g_grid and the
		' copy loops read the cell data from org_grid instead.
		set_org()

		g_editchange = 1

		Dim l, m, i As Integer
		' rn1 and cn1 keep the per-page counts, because the ReDim below clears g_rownumber and
		' g_colnumber.
		Dim rn1(g_pagenumber - 1) As Integer
		Dim cn1(g_pagenumber - 1) As Integer
		Dim r_max, c_max As Integer
		Dim cm(,) As String
		For i = 0 To g_pagenumber - 1
			rn1(i) = g_rownumber(i)
			cn1(i) = g_colnumber(i)
		Next
		' The shared bounds become the largest count over the existing sheets and the new one; for
		' example, sheets of 10 and 30 rows plus a 20-row insert give g_maxrownumber 30.
		r_max = g_insRow
		c_max = g_insCol
		For i = 0 To g_pagenumber - 1
			If r_max < rn1(i) Then
				r_max = rn1(i)
			End If
			If c_max < cn1(i) Then
				c_max = cn1(i)
			End If
		Next
		g_maxrownumber = r_max
		g_maxcolnumber = c_max
		' An upper bound of g_pagenumber leaves room for exactly one more sheet, and ReDim without
		' Preserve empties all three arrays.
		ReDim g_grid(g_pagenumber, g_maxrownumber, g_maxcolnumber)
		ReDim g_rownumber(g_pagenumber)
		ReDim g_colnumber(g_pagenumber)

		For i = 0 To g_currentpage - 1
			For l = 0 To rn1(i)
				For m = 0 To cn1(i)
					g_grid(i, l, m) = org_grid(i, l, m)
				Next
			Next
			g_rownumber(i) = rn1(i)
			g_colnumber(i) = cn1(i)
		Next
		' The new sheet's cells stay empty from the ReDim, so only its counts are set.
		g_rownumber(g_currentpage) = g_insRow
		g_colnumber(g_currentpage) = g_insCol
		' With 3 sheets and g_currentpage 1, old sheet 1 moves to index 2, old sheet 2 moves to
		' index 3, and the new sheet takes index 1.
		For i = g_currentpage To g_pagenumber - 1
			For l = 0 To rn1(i)
				For m = 0 To cn1(i)
					g_grid(i + 1, l, m) = org_grid(i, l, m)
				Next
			Next
			g_rownumber(i + 1) = rn1(i)
			g_colnumber(i + 1) = cn1(i)
		Next
		'ページ定義
		ReDim cm(g_pagenumber - 1, 1)
		' Comments are saved in cm because the ReDim of g_pagecomment below clears them.
		For i = 0 To g_pagenumber - 1
			cm(i, 0) = g_pagecomment(i, 0)
			cm(i, 1) = g_pagecomment(i, 1)
		Next
		' g_pagenumber is raised only after the grid copy, so the comment loop below runs to the
		' new last index and reads cm(i - 1).
		g_pagenumber = g_pagenumber + 1
		ReDim g_pagecomment(g_pagenumber - 1, 1)
		For i = 0 To g_currentpage - 1
			g_pagecomment(i, 0) = cm(i, 0)
			g_pagecomment(i, 1) = cm(i, 1)
		Next
		g_pagecomment(g_currentpage, 0) = ""
		g_pagecomment(g_currentpage, 1) = ""
		For i = g_currentpage + 1 To g_pagenumber - 1
			g_pagecomment(i, 0) = cm(i - 1, 0)
			g_pagecomment(i, 1) = cm(i - 1, 1)
		Next

		' g_currentpage is unchanged, so it now indexes the new empty sheet when the control is
		' updated.
		to_gridcontrol()
		set_edsize(0)
		' The status text shows the 1-based sheet number and sheet count, then the current cell's
		' row and column, e.g. "2/4  (1,1)".
		StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
		txtCellData.Text = grdData.CurrentCell.Value

L0:
		g_rowcoldisp = 1
	End Sub
    ''' <summary>
    ''' Deletes the sheet at g_currentpage after confirmation and shifts later sheets down;
    ''' g_maxrownumber and g_maxcolnumber are kept even if the deleted sheet was the largest.
    ''' </summary>
    Public Sub M_I_PDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_I_PDelete.Click
        On Error GoTo L0
        grdData.EndEdit()

        ' The last remaining sheet cannot be deleted.
        If g_pagenumber = 1 Then
            MsgBox("これ以上削除できません。")
            Exit Sub
        End If
        Dim ret As Integer
        ret = MsgBox("このシートを削除してもよろしいですか？", MsgBoxStyle.OkCancel)
        If ret = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        set_org()

        g_editchange = 1

        Dim l, m, i As Integer
        Dim rn1(g_pagenumber - 1) As Integer
        Dim cn1(g_pagenumber - 1) As Integer
        Dim cm(,) As String

        For i = 0 To g_pagenumber - 1
            rn1(i) = g_rownumber(i)
            cn1(i) = g_colnumber(i)
        Next
        ReDim cm(g_pagenumber - 1, 1)
        For i = 0 To g_pagenumber - 1
            cm(i, 0) = g_pagecomment(i, 0)
            cm(i, 1) = g_pagecomment(i, 1)
        Next

        ' The new upper bound of g_pagenumber - 2 gives one slot fewer; the ReDim clears g_grid,
        ' so the copies below come from org_grid.
        ReDim g_grid(g_pagenumber - 2, g_maxrownumber, g_maxcolnumber)
        ReDim g_rownumber(g_pagenumber - 2)
        ReDim g_colnumber(g_pagenumber - 2)
        For i = 0 To g_currentpage - 1
            For l = 0 To rn1(i)
                For m = 0 To cn1(i)
                    g_grid(i, l, m) = org_grid(i, l, m)
                Next
            Next

            g_rownumber(i) = rn1(i)
            g_colnumber(i) = cn1(i)
        Next

        ' The deleted index is skipped; for example, with 4 sheets and index 1 deleted, old sheets
        ' 2 and 3 move to indexes 1 and 2.
        For i = g_currentpage + 1 To g_pagenumber - 1
            For l = 0 To rn1(i)
                For m = 0 To cn1(i)
                    g_grid(i - 1, l, m) = org_grid(i, l, m)
                Next
            Next

            g_rownumber(i - 1) = rn1(i)
            g_colnumber(i - 1) = cn1(i)
        Next
        ' delpage keeps the deleted index for the comment shift because g_currentpage may move:
        ' deleting the last sheet selects the one before it, and otherwise the sheet that slid
        ' into the deleted index becomes current.
        Dim delpage As Integer = g_currentpage
        If g_currentpage = g_pagenumber - 1 Then
            g_currentpage = g_currentpage - 1
        End If
        g_rowcoldisp = 0
        g_pagenumber = g_pagenumber - 1

        ' grdData is resized to the new current sheet's counts before to_gridcontrol runs.
        grdData.ColumnCount = g_colnumber(g_currentpage)
        grdData.RowCount = g_rownumber(g_currentpage)
        'ページ定義
        ReDim g_pagecomment(g_pagenumber - 1, 1)
        For i = 0 To delpage - 1
            g_pagecomment(i, 0) = cm(i, 0)
            g_pagecomment(i, 1) = cm(i, 1)
        Next
        ' g_pagenumber already holds the reduced count here, and each later comment is read from
        ' cm(i + 1).
        For i = delpage To g_pagenumber - 1
            g_pagecomment(i, 0) = cm(i + 1, 0)
            g_pagecomment(i, 1) = cm(i + 1, 1)
        Next

        to_gridcontrol()
        set_edsize(0)
        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = grdData.CurrentCell.Value
L0:
        g_rowcoldisp = 1
        Exit Sub
    End Sub
    ''' <summary>
    ''' Appends g_insert rows to the end of the current sheet, then puts the cursor on the first new
    ''' row.
    ''' </summary>
    Public Sub M_I_RAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_I_RAdd.Click
        '行の追加
        Dim maxrow As Integer
        On Error GoTo L0
        grdData.EndEdit()


        g_string(0) = "行追加"
        g_string(1) = "追加行数"

        g_frmInsert = New frmInsert

        If g_answer = 0 Then
            Exit Sub
        End If
        g_answer = 0
        ' maxrow is the index of the first appended row; for example, 12 rows plus 3 gives new
        ' rows 12 to 14 and the cursor on row 12.
        maxrow = grdData.RowCount
        g_rowcoldisp = 0

        g_togmode = 0

        set_org()

        If g_insert > 0 Then
            g_editchange = 1
            r_add(g_insert)
            set_edsize(0)
        End If
' Both the normal and the error path run from L0 on, which restores the flags and moves the cursor
' to column 0 of row maxrow.
L0:
        g_rowcoldisp = 1
        g_togmode = 1

        g_editchange = 1
        grdData.CurrentCell = grdData(0, maxrow)
        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = grdData.CurrentCell.Value

    End Sub
    ''' <summary>
    ''' Adds rno rows and cno columns to the end of the current sheet in one pass and widens the
    ''' shared bounds when needed.
    ''' </summary>
    Sub rc_add(ByVal rno As Integer, ByVal cno As Integer)
        '行と列の追加
        Dim l, row_change, stcol As Integer
        Dim stro, stco As Integer
        Dim i As Integer
        On Error GoTo L0
        stro = g_rownumber(g_currentpage)
        stro = g_rownumber(g_currentpage) + rno
        stco = g_colnumber(g_currentpage)
        stco = g_colnumber(g_currentpage) + cno
        g_rowcoldisp = 0
        g_togmode = 0

        i = grdData.RowCount
        stcol = grdData.ColumnCount
        ' grdData grows first, and then every column, old and new, is set to gridwidth.
        grdData.ColumnCount = grdData.ColumnCount + cno
        grdData.RowCount = grdData.RowCount + rno
        For l = 0 To stcol + cno - 1
            grdData.Columns(l).Width = gridwidth
        Next
        ' row_change is set when either bound grows, so reset_grid runs at most once; for example,
        ' a 50-row bound, a 48-row sheet and rno 5 give stro 53 and a new bound of 53.
        row_change = 0
        If g_maxrownumber < stro Then
            g_maxrownumber = stro
            row_change = 1
        End If
        If g_maxcolnumber < stco Then
            g_maxcolnumber = stco
            row_change = 1
        End If
        If row_change = 1 Then
            reset_grid()
        End If
        ' The new counts are stored before from_gridcontrol runs.
        g_rownumber(g_currentpage) = stro
        g_colnumber(g_currentpage) = stco

        '行と列を同時に更新
        from_gridcontrol()

' No Exit Sub comes before L0, so the normal path also runs these lines and ends on cell (0,0).
L0:

        g_editchange = 1

        g_rowcoldisp = 1
        g_togmode = 1
        grdData.CurrentCell = grdData(0, 0)
    End Sub
    ''' <summary>
    ''' Appends no rows through Rows.Add; on success the cursor is on the first new row (the sheet's
    ''' old row count), and on error it is on (0,0).
    ''' </summary>
    Sub r_add(ByRef no As Integer)
        '行のみの追加
        Dim maxrow As Integer
        Dim stro As Integer
        Dim i As Integer
        On Error GoTo L0
        maxrow = g_rownumber(g_currentpage)
        stro = g_rownumber(g_currentpage) + no
        g_rowcoldisp = 0
        g_togmode = 0
        i = grdData.RowCount
        grdData.Rows.Add(no)
        ' Only growth past the shared bound forces reset_grid.
        If g_maxrownumber < stro Then
            g_maxrownumber = stro
            reset_grid()
        End If
        g_rownumber(g_currentpage) = stro
        from_gridcontrol()
        g_rowcoldisp = 1
        g_togmode = 1
        grdData.CurrentCell = grdData(0, maxrow)
        Exit Sub
L0:
        g_rowcoldisp = 1
        g_togmode = 1
        grdData.CurrentCell = grdData(0, 0)
    End Sub
    ''' <summary>
    ''' Inserts no rows before row strow of the current sheet; on success the cursor lands on the
    ''' first inserted row.
    ''' </summary>
    Sub r_insert(ByVal strow As Integer, ByVal no As Integer)
        'strow:挿入開始行
        '行のみの挿入
        Dim maxrow As Integer
        Dim stro As Integer

        On Error GoTo L0

        maxrow = g_rownumber(g_currentpage)
        stro = g_rownumber(g_currentpage) + no
        g_rowcoldisp = 0
        g_togmode = 0
        ' Existing rows from strow on move down by no; for example, 8 rows with strow 2 and no 3
        ' give 11 rows, and old row 2 is now row 5.
        grdData.Rows.Insert(strow, no)
        If g_maxrownumber < stro Then
            g_maxrownumber = stro
            reset_grid()
        End If
        g_rownumber(g_currentpage) = stro
        from_gridcontrol()
        g_editchange = 1

        g_rowcoldisp = 1
        g_togmode = 1
        grdData.CurrentCell = grdData(0, strow)
        Exit Sub
L0:
        g_editchange = 1
        g_rowcoldisp = 1
        g_togmode = 1
        grdData.CurrentCell = grdData(0, 0)
    End Sub
    ''' <summary>
    ''' Removes no rows starting at strow, then lowers the shared row bound to the largest row count
    ''' left on any sheet if that is smaller.
    ''' </summary>
    Sub r_delete(ByVal strow As Integer, ByVal no As Integer)

        Dim maxrow1, maxrow As Integer
        Dim stro As Integer
        Dim i As Integer

        On Error GoTo L0

        maxrow1 = g_rownumber(g_currentpage)
        stro = g_rownumber(g_currentpage) - no
        g_rowcoldisp = 0
        g_togmode = 0


        ' Each RemoveAt(strow) pulls the next row up into strow, so the loop deletes rows strow to
        ' strow + no - 1.
        For i = 1 To no
            grdData.Rows.RemoveAt(strow)
        Next i

        ' For example, this sheet going from 10 rows to 7 with other sheets of 6 and 9 gives
        ' maxrow 9, so a bound of 10 drops to 9.
        maxrow = stro
        For i = 0 To g_pagenumber - 1
            If i <> g_currentpage Then
                If maxrow < g_rownumber(i) Then
                    maxrow = g_rownumber(i)
                End If
            End If
        Next
        If maxrow < g_maxrownumber Then
            g_maxrownumber = maxrow
            ' The count is already lowered when reset_grid runs, and the assignment after the If
            ' stores the same value when the bound is unchanged.
            g_rownumber(g_currentpage) = g_rownumber(g_currentpage) - no
            reset_grid()
        End If
        g_rownumber(g_currentpage) = stro
        from_gridcontrol()
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1

        ' strow = stro means the deleted block reached the end of the sheet; for example, 10 rows
        ' with strow 7 and no 3 give stro 7, so the cursor goes to row 6.
        If strow = stro Then
            grdData.CurrentCell = grdData(0, strow - 1)
        Else
            grdData.CurrentCell = grdData(0, strow)
        End If
        Exit Sub
L0:
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        grdData.CurrentCell = grdData(0, 0)
    End Sub
    ''' <summary>
    ''' Inserts rows at the top of the selected range; a multi-row selection gives the count
    ''' directly, and a single-row selection asks for it through the dialog form.
    ''' </summary>
    Public Sub M_I_RInsert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_I_RInsert.Click
        '行の挿入
        Dim endRow, st_row As Integer
        Dim selcount As Integer

        On Error GoTo L0
        grdData.EndEdit()

        g_rowcoldisp = 0
        g_togmode = 0

        selcount = grdData.SelectedCells.Count
        ' With nothing selected, the message is shown at L1 and nothing changes.
        If selcount <= 0 Then
            g_message = "範囲を指定して下さい。"
            g_rowcoldisp = 1
            g_togmode = 1
            GoTo L1
        End If

        ' Only the first and last entries of SelectedCells are compared, so the range comes from
        ' the rows of those two cells.
        st_row = smaller(grdData.SelectedCells(0).RowIndex, grdData.SelectedCells(selcount - 1).RowIndex)
        endRow = larger(grdData.SelectedCells(0).RowIndex, grdData.SelectedCells(selcount - 1).RowIndex)

        ' For a single selected row, a g_answer of 0 or a g_insert of 0 or less stops the handler
        ' with the flags restored.
        If st_row = endRow Then

            g_string(0) = "行挿入"
            g_string(1) = "挿入行数"

            g_frmInsert = New frmInsert

            If g_answer = 0 Then
                g_rowcoldisp = 1
                g_togmode = 1
                Exit Sub
            End If
            g_answer = 1
            endRow = st_row + g_insert - 1

            If g_insert <= 0 Then
                g_rowcoldisp = 1
                g_togmode = 1
                Exit Sub
            End If
        Else
            ' For example, selecting rows 4 to 6 gives g_insert 3, so three rows go in before row
            ' 4.
            g_insert = endRow - st_row + 1
        End If

        set_org()

        If g_insert > 0 Then
            g_editchange = 1
            r_insert(st_row, g_insert)

            set_edsize(0)

        End If
        g_rowcoldisp = 1
        g_togmode = 1

        g_editchange = 1
        grdData.CurrentCell = grdData(0, st_row)
        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = grdData.CurrentCell.Value

        Exit Sub

' On error the cursor goes to (0,0) and the status bar is still refreshed; the Exit Sub keeps this
' path away from L1.
L0:
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        grdData.CurrentCell = grdData(0, 0)

        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = grdData.CurrentCell.Value

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Deletes the rows spanned by the selection from the current sheet.
    ''' </summary>
    Public Sub M_I_RDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_I_RDelete.Click

        Dim strow, endRow, no As Integer
        Dim selcount As Integer

        On Error GoTo L0
        grdData.EndEdit()


        g_rowcoldisp = 0
        g_togmode = 0

        selcount = grdData.SelectedCells.Count
        If selcount <= 0 Then
            g_message = "範囲を指定して下さい。"
            g_rowcoldisp = 1
            g_togmode = 1
            GoTo L1
        End If

        strow = smaller(grdData.SelectedCells(0).RowIndex, grdData.SelectedCells(selcount - 1).RowIndex)
        endRow = larger(grdData.SelectedCells(0).RowIndex, grdData.SelectedCells(selcount - 1).RowIndex)
        ' For example, first and last selected cells on rows 2 and 5 give no 4.
        no = endRow - strow + 1

        ' A deletion that would leave the sheet with zero rows is refused.
        If g_rownumber(g_currentpage) - no = 0 Then
            'すべてを削除する場合
            MsgBox("すべての行は削除できません。", MsgBoxStyle.Exclamation)
            g_rowcoldisp = 1
            g_togmode = 1
            Exit Sub
        End If

        set_org()


        If no > 0 Then
            g_editchange = 1
            r_delete(strow, no)

            set_edsize(0)
        End If

        g_rowcoldisp = 1
        g_togmode = 1

        g_editchange = 1
        ' The cursor goes to the row above the deleted block, or to row 0 when the block started
        ' at the top, replacing the position that r_delete chose.
        If strow > 0 Then
            grdData.CurrentCell = grdData(0, strow - 1)
        Else
            grdData.CurrentCell = grdData(0, strow)
        End If

        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = grdData.CurrentCell.Value
        Exit Sub
L0:
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        grdData.CurrentCell = grdData(0, 0)

        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = grdData.CurrentCell.Value
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Appends g_insert columns to the current sheet through c_add; i keeps the old column count so
    ''' that the first new column becomes current.
    ''' </summary>
    Public Sub M_I_CAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_I_CAdd.Click
        '列の追加
        Dim i As Integer
        On Error GoTo L0
        grdData.EndEdit()

        g_string(0) = "列追加"
        g_string(1) = "追加列数"

        g_frmInsert = New frmInsert
        If g_answer = 0 Then
            Exit Sub
        End If
        g_answer = 0
        i = grdData.ColumnCount

        g_rowcoldisp = 0
        g_togmode = 0

        set_org()

        If g_insert > 0 Then
            g_editchange = 1
            c_add(g_insert)
            set_edsize(0)
        End If

L0:
        g_rowcoldisp = 1
        g_togmode = 1

        g_editchange = 1
        ' grdData(i, 0) is column i, row 0, because the indexer takes the column first.
        grdData.CurrentCell = grdData(i, 0)
        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = grdData.CurrentCell.Value
    End Sub
    ''' <summary>
    ''' Appends no columns on the right, sets only the new ones to gridwidth, and raises the shared
    ''' column bound when the sheet outgrows it.
    ''' </summary>
    Sub c_add(ByVal no As Integer)
        '列の追加

        Dim i, stcol, stco As Integer

        On Error GoTo L0


        stco = g_colnumber(g_currentpage)
        stco = g_colnumber(g_currentpage) + no

        g_rowcoldisp = 0
        g_togmode = 0
        ' The selection mode is switched to RowHeaderSelect before the columns are added and is
        ' not set back afterwards.
        grdData.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        stcol = grdData.ColumnCount
        grdData.ColumnCount = grdData.ColumnCount + no

        ' For example, 5 columns plus 2 set the widths of columns 5 and 6, and the cursor goes to
        ' column 5.
        For i = stcol To stcol + no - 1
            grdData.Columns(i).Width = gridwidth
        Next
        If g_maxcolnumber < stco Then
            g_maxcolnumber = stco
            reset_grid()
        End If
        g_colnumber(g_currentpage) = stco
        from_gridcontrol()
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        grdData.CurrentCell = grdData(stcol, 0)
        Exit Sub
L0:
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        grdData.CurrentCell = grdData(0, 0)
    End Sub
    ''' <summary>
    ''' Inserts no columns before column stcol and updates the bound and the sheet's count as c_add
    ''' does; the cursor ends on the first inserted column.
    ''' </summary>
    Sub c_insert(ByVal stcol As Integer, ByVal no As Integer)
        '列の挿入

        Dim i, stco As Integer

        On Error GoTo L0


        stco = g_colnumber(g_currentpage)
        stco = g_colnumber(g_currentpage) + no

        g_rowcoldisp = 0
        g_togmode = 0

        For i = stcol To stcol + no - 1
            ' Every pass inserts at stcol, so columns added earlier move right and the whole block
            ' of new columns starts at stcol. Each new column takes the cell template of the
            ' column at stcol (a cell of the grid would carry its value into the new column).
            grdData.Columns.Insert(stcol, New DataGridViewColumn(grdData.Columns(stcol).CellTemplate))
            grdData.Columns(stcol).Width = gridwidth
        Next
        If g_maxcolnumber < stco Then
            g_maxcolnumber = stco
            reset_grid()
        End If
        g_colnumber(g_currentpage) = stco
        from_gridcontrol()
        g_rowcoldisp = 1
        g_togmode = 1
        grdData.CurrentCell = grdData(stcol, 0)
        Exit Sub
L0:
        g_rowcoldisp = 1
        g_togmode = 1
        grdData.CurrentCell = grdData(0, 0)
    End Sub
    ''' <summary>
    ''' Removes no columns starting at stcol and lowers the shared column bound to the widest sheet
    ''' left, the same way r_delete does for rows.
    ''' </summary>
    Sub c_delete(ByVal stcol As Integer, ByVal no As Integer)
        Dim i, stco, stco1 As Integer

        On Error GoTo L0

        stco = g_colnumber(g_currentpage)
        stco = g_colnumber(g_currentpage) - no

        g_rowcoldisp = 0
        g_togmode = 0

        ' Each RemoveAt(stcol) shifts the next column left into stcol, so columns stcol to stcol +
        ' no - 1 are removed.
        For i = 1 To no
            grdData.Columns.RemoveAt(stcol)
        Next i

        ' For example, this sheet going from 8 columns to 6 with other sheets of 5 and 7 gives
        ' stco1 7, so a bound of 8 drops to 7.
        stco1 = stco
        For i = 0 To g_pagenumber - 1
            If i <> g_currentpage Then
                If stco1 < g_colnumber(i) Then
                    stco1 = g_colnumber(i)
                End If
            End If
        Next
        If stco1 < g_maxcolnumber Then
            g_maxcolnumber = stco1
            g_colnumber(g_currentpage) = g_colnumber(g_currentpage) - no
            reset_grid()
        End If
        g_colnumber(g_currentpage) = stco
        from_gridcontrol()
        g_rowcoldisp = 1
        g_togmode = 1
        ' stcol = stco means the block reached the right edge, so the cursor goes to the new last
        ' column; otherwise it stays at stcol, which is now the column after the deleted block.
        If stcol = stco Then
            grdData.CurrentCell = grdData(stcol - 1, 0)
        Else
            grdData.CurrentCell = grdData(stcol, 0)
        End If
        g_editchange = 1
        Exit Sub
L0:
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        grdData.CurrentCell = grdData(0, 0)

    End Sub

#End Region
End Class
