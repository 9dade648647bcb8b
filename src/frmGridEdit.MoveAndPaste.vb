' Handlers for the grid-editing form's menu commands: paste clipboard text as new columns or
' transposed into the grid, shift the current sheet's cells by one row and/or column, and open the
' join, sort and free-answer forms. All of them work on shared module state: the page-indexed
' buffer g_grid with its per-page counts g_rownumber/g_colnumber and the largest of those,
' g_maxrownumber/g_maxcolnumber. The shift handlers follow one order: EndEdit, set_org, copy every
' page into a temporary array, change the counts, ReDim g_grid and refill it, then to_gridcontrol
' and set_edsize(0). The paste handlers write into grdData directly, holding g_togmode and
' g_rowcoldisp at 0 while they do so. Every successful edit leaves g_editchange at 1.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmGridEdit
	Inherits System.Windows.Forms.Form

#Region "内部処理関数"


    ''' <summary>
    ''' Pastes the clipboard block as new columns appended after the existing ones, optionally
    ''' taking its first line as column headers.
    ''' </summary>
    Private Sub MEA_CAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MEA_CAdd.Click
        Dim r_kosu, c_kosu As Integer
        ' Any runtime error jumps to L1, which shows g_message, so the generic text set next is
        ' what the user sees unless a more specific message is stored just before the jump.
        On Error GoTo L1
        g_message = "貼り付けに問題があります。"
        ' Commits any cell still being edited, so the cell position and values read below are
        ' current.
        grdData.EndEdit()

        Dim i, k, l As Integer
        Dim j As Integer
        Dim n_cc As Integer
        Dim copystr, tempstr As String
        Dim row As Integer
        ' n_cc is read before c_add runs, so it is the index of the first added column and the
        ' column where pasted data starts.
        n_cc = grdData.ColumnCount
        row = grdData.CurrentCell.RowIndex
        '最初の行との区別のためそのまま出力
        g_rowcoldisp = 0
        ' g_rowcoldisp and g_togmode stay at 0 during the paste; the normal exit, the Cancel
        ' branch and L1 each set both back to 1.
        g_togmode = 0
        set_org()
        copystr = Clipboard.GetText

        ' An empty result after del_dqcr goes to L1 with its own "no source data" message.
        copystr = del_dqcr(copystr)
        If copystr = "" Then 'データない場合戻る
            g_message = "コピー元のデータがありません。" : GoTo L1
        End If
        'コピーデータ格納
        tempstr = copystr
        'コピーデータを配列にセットする
        If get_row_col2(tempstr, r_kosu, c_kosu) = 1 Then GoTo L1
        ' get_row_col2 returns the block size through r_kosu/c_kosu and returns 1 on failure,
        ' which aborts through L1; set_copydata then fills g_copydata(row, column).
        set_copydata(copystr, r_kosu, c_kosu)
        '挿入位置格納
        g_insert = c_kosu
        '編集が行われたことを示す
        g_editchange = 1
        g_editchange = 1
        'ペースト範囲を計算
        Dim r_max, c_max As Integer
        ' Example: cursor on row 2, a 4-line block with 3 fields each, and 5 existing columns give
        ' r_max = 5 and c_max = 7, so the new columns are 5 to 7.
        r_max = row + r_kosu - 1
        c_max = n_cc + c_kosu - 1

        Dim resp As Integer
        ' Style 3 is Yes/No/Cancel. By this point set_org has run and g_editchange is 1 whatever
        ' the answer.
        resp = MsgBox("最初の行を列名として貼り付けますか？", 3)
        If resp = MsgBoxResult.Yes Then '最初の行を列名として使用
            c_add(g_insert)
            'copydata(0,)をヘッダーにする
            For i = n_cc To c_max
                grdData.Columns.Item(i).HeaderCell.Value = g_copydata(0, i - n_cc)
            Next i
            grdData.CurrentCell = grdData.Item(n_cc - 1, 0)  'セル選択(列,行)
            If r_max > grdData.RowCount Then
                r_add(r_max - grdData.RowCount)
            End If
            g_togmode = 0
            ' The grid is hidden while cells are written one at a time and shown again afterwards.
            grdData.Hide() '表示OFF
            For j = 1 To r_kosu - 1
                For i = 0 To c_kosu - 1
                    If j + row <= r_max And i + n_cc <= c_max Then
                        grdData.Item(i + n_cc, j + row - 1).Value = g_copydata(j, i)
                    End If
                Next i
            Next j
            grdData.Show   '表示ON
            g_togmode = 1
        ElseIf resp = DialogResult.No Then
            c_add(g_insert)
            grdData.CurrentCell = grdData.Item(n_cc - 1, 0)  'セル選択(列,行)
            ' Without a header line, every line j lands on row row + j, up to r_max, so RowCount
            ' must be at least r_max + 1.
            If r_max > grdData.RowCount - 1 Then
                r_add(r_max - grdData.RowCount + 1)
            End If
            g_togmode = 0
            For j = 0 To r_kosu - 1
                For i = 0 To c_kosu - 1
                    If j + row <= r_max And i + n_cc <= c_max Then
                        grdData.Item(i + n_cc, j + row).Value = g_copydata(j, i)
                    End If
                Next i
            Next j
            g_togmode = 1
        Else
            ' Cancel restores both flags and leaves; the columns and rows have not been added yet.
            g_rowcoldisp = 1
            g_togmode = 1
            Exit Sub
        End If
        ' set_edsize(0) and from_gridcontrol run only after the grid control holds the pasted
        ' values.
        set_edsize(0)    '編集サイズセット
        from_gridcontrol()
        g_rowcoldisp = 1

        ' Selects the first pasted column on the original row. The status bar shows page/pages and
        ' (row,column), all 1-based.
        grdData.CurrentCell = grdData.Item(n_cc, row)  'セル選択(列,行)
        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = grdData.CurrentCell.Value
        g_rowcoldisp = 1
        g_togmode = 1 '再度off
        g_editchange = 1 '編集がらがあったものとする
        Exit Sub
' Error exit: clears the cell text box and restores the flags before showing g_message.
L1:
        txtCellData.Text = "" 'デフォルト解除
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        MsgBox(g_message, vbExclamation)
    End Sub

    ''' <summary>
    ''' Moves the whole current sheet one row down and one column right, adding a row and a column,
    ''' and leaves row 0 and column 0 empty.
    ''' </summary>
    Private Sub MEM_RD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MEM_RD.Click
        On Error GoTo L0
        g_message = "全体の1列右への移動に問題があります。"
        grdData.EndEdit() '編集終了
        Dim i, j, k As Integer
        set_org()
        Dim gridtemp(,,) As Object

        ' gridtemp is sized to the largest counts so every page fits. Every page is copied because
        ' the ReDim of g_grid below discards all of its contents, not only the current page.
        ReDim gridtemp(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            For j = 0 To g_rownumber(k)
                For i = 0 To g_colnumber(k)
                    gridtemp(k, j, i) = g_grid(k, j, i)
                Next i
            Next j
        Next k
        ' Only the current page grows. The maxima are raised only when it now exceeds them.
        ' Example: 3 columns and 5 rows become 4 and 6.
        g_colnumber(g_currentpage) = g_colnumber(g_currentpage) + 1
        If g_maxcolnumber < g_colnumber(g_currentpage) Then
            g_maxcolnumber = g_colnumber(g_currentpage) '最大列行数増
        End If
        g_rownumber(g_currentpage) = g_rownumber(g_currentpage) + 1
        If g_maxrownumber < g_rownumber(g_currentpage) Then
            g_maxrownumber = g_rownumber(g_currentpage) '最大列行数増
        End If
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            If k = g_currentpage Then
                For j = 0 To g_rownumber(g_currentpage)
                    For i = 0 To g_colnumber(g_currentpage)
                        ' Each new cell (j,i) takes old (j-1,i-1), so old (0,0) moves to (1,1). In
                        ' the example, new (6,4) takes old (5,3).
                        If j = 0 Or i = 0 Then
                            g_grid(k, j, i) = ""  '先頭列又は行なら''
                        Else
                            g_grid(k, j, i) = gridtemp(k, j - 1, i - 1)
                        End If
                    Next i
                Next j
            Else
                ' Other pages are copied back unchanged within their own counts.
                For j = 0 To g_rownumber(k)
                    For i = 0 To g_colnumber(k)
                        g_grid(k, j, i) = gridtemp(k, j, i)
                    Next i
                Next j
            End If
        Next k
        to_gridcontrol()
        ' The new last column is set to gridwidth after to_gridcontrol has rebuilt the control's
        ' columns.
        grdData.Columns.Item(g_colnumber(g_currentpage) - 1).Width = gridwidth
        set_edsize(0)    '編集サイズセット
        g_rowcoldisp = 1
        g_togmode = 1 '再度off
        g_editchange = 1 '編集がらがあった
        grdData.CurrentCell = grdData.Item(0, 0)  'セル選択(列,行)
        Exit Sub
L0:
        MsgBox(g_message, vbExclamation)
    End Sub

    ''' <summary>
    ''' Moves the whole current sheet one row up and one column left, dropping row 0 and column 0
    ''' and shrinking both counts by one.
    ''' </summary>
    Private Sub MEM_LU_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MEM_LU.Click
        On Error GoTo L0
        g_message = "全体の1列左への移動に問題があります。"
        grdData.EndEdit() '編集終了
        set_org()
        Dim i, j, k As Integer
        Dim gridtemp(,,) As Object
        ReDim gridtemp(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            For j = 0 To g_rownumber(k)
                For i = 0 To g_colnumber(k)
                    gridtemp(k, j, i) = g_grid(k, j, i)
                Next i
            Next j
        Next k
        ' The check comes after the copy but before any count changes, so a refusal leaves g_grid
        ' and the counts untouched.
        If g_colnumber(g_currentpage) = 1 Or g_rownumber(g_currentpage) = 1 Then
            g_message = "これ以上移動することはできません。" : GoTo L0
        End If
        g_colnumber(g_currentpage) = g_colnumber(g_currentpage) - 1
        g_rownumber(g_currentpage) = g_rownumber(g_currentpage) - 1
        ' The maxima are recomputed over all pages, starting from page 0, because the page that
        ' shrank may have been the largest.
        g_maxcolnumber = g_colnumber(0)
        g_maxrownumber = g_rownumber(0)
        For k = 0 To g_pagenumber - 1
            If g_maxcolnumber < g_colnumber(k) Then
                g_maxcolnumber = g_colnumber(k)
            End If
            If g_maxrownumber < g_rownumber(k) Then
                g_maxrownumber = g_rownumber(k)
            End If
        Next k
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            If k = g_currentpage Then
                For j = 0 To g_rownumber(g_currentpage)
                    For i = 0 To g_colnumber(g_currentpage)     '行列幅は1増-１=-1
                        ' New (j,i) takes old (j+1,i+1). With the counts already reduced, j+1 and
                        ' i+1 never pass the old counts.
                        g_grid(k, j, i) = gridtemp(k, j + 1, i + 1)
                    Next i
                Next j
            Else
                For j = 0 To g_rownumber(k)
                    For i = 0 To g_colnumber(k)
                        g_grid(k, j, i) = gridtemp(k, j, i)
                    Next i
                Next j
            End If
        Next k
        to_gridcontrol()
        set_edsize(0)    '編集サイズセット
        g_rowcoldisp = 1
        g_togmode = 1 '再度off
        g_editchange = 1 '編集がらがあった
        grdData.CurrentCell = grdData.Item(0, 0)  'セル選択(列,行)
        Exit Sub
L0:
        MsgBox(g_message, vbExclamation)
    End Sub

    ''' <summary>
    ''' Moves the current sheet one column right, adding an empty column 0. Row counts and
    ''' g_maxrownumber are unchanged.
    ''' </summary>
    Private Sub MEM_Right_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MEM_Right.Click
        On Error GoTo L0
        g_message = "全体の1列右への移動に問題があります。"
        grdData.EndEdit() '編集終了
        Dim i, j, k As Integer
        set_org()
        Dim gridtemp(,,) As Object

        ReDim gridtemp(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            For j = 0 To g_rownumber(k)
                For i = 0 To g_colnumber(k)
                    gridtemp(k, j, i) = g_grid(k, j, i)
                Next i
            Next j
        Next k
        ' Example: 3 columns become 4, and old column 3 ends up in column 4.
        g_colnumber(g_currentpage) = g_colnumber(g_currentpage) + 1
        If g_maxcolnumber < g_colnumber(g_currentpage) Then
            g_maxcolnumber = g_colnumber(g_currentpage) '最大列行数増
        End If
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            If k = g_currentpage Then
                For j = 0 To g_rownumber(g_currentpage)
                    ' Column 0 of each row is emptied; every other column i takes old column i-1.
                    g_grid(k, j, 0) = ""
                    For i = 1 To g_colnumber(g_currentpage)
                        g_grid(k, j, i) = gridtemp(k, j, i - 1)
                    Next i
                Next j
            Else
                For j = 0 To g_rownumber(k)
                    For i = 0 To g_colnumber(k)
                        g_grid(k, j, i) = gridtemp(k, j, i)
                    Next i
                Next j
            End If
        Next k
        to_gridcontrol()
        grdData.Columns.Item(g_colnumber(g_currentpage) - 1).Width = gridwidth
        set_edsize(0)    '編集サイズセット
        g_rowcoldisp = 1
        g_togmode = 1 '再度off
        g_editchange = 1 '編集がらがあった
        grdData.CurrentCell = grdData.Item(0, 0)  'セル選択(列,行)
        Exit Sub
L0:
        MsgBox(g_message, vbExclamation)
    End Sub

    ''' <summary>
    ''' Moves the current sheet one column left, dropping column 0 and reducing its column count by
    ''' one.
    ''' </summary>
    Private Sub MEM_Left_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MEM_Left.Click
        On Error GoTo L0
        g_message = "全体の1列左への移動に問題があります。"
        grdData.EndEdit() '編集終了
        set_org()
        Dim i, j, k As Integer
        Dim gridtemp(,,) As Object
        ReDim gridtemp(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            For j = 0 To g_rownumber(k)
                For i = 0 To g_colnumber(k)
                    gridtemp(k, j, i) = g_grid(k, j, i)
                Next i
            Next j
        Next k
        ' A sheet with a column count of 1 is refused through L0 with a "cannot move further"
        ' message.
        If g_colnumber(g_currentpage) = 1 Then
            g_message = "これ以上移動することはできません。" : GoTo L0
        End If
        g_colnumber(g_currentpage) = g_colnumber(g_currentpage) - 1
        ' The column maximum is rebuilt from all pages, since the current page may have been the
        ' widest.
        g_maxcolnumber = g_colnumber(0)
        For k = 0 To g_pagenumber - 1
            If g_maxcolnumber < g_colnumber(k) Then
                g_maxcolnumber = g_colnumber(k)
            End If
        Next k
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            If k = g_currentpage Then
                For j = 0 To g_rownumber(g_currentpage)
                    For i = 0 To g_colnumber(g_currentpage)     '行列幅は1増-１=-1
                        ' New column i takes old column i+1. The last new index equals the old
                        ' count minus one, so the read stays in range.
                        g_grid(k, j, i) = gridtemp(k, j, i + 1)
                    Next i
                Next j
            Else
                For j = 0 To g_rownumber(k)
                    For i = 0 To g_colnumber(k)
                        g_grid(k, j, i) = gridtemp(k, j, i)
                    Next i
                Next j
            End If
        Next k
        to_gridcontrol()
        set_edsize(0)    '編集サイズセット
        g_rowcoldisp = 1
        g_togmode = 1 '再度off
        g_editchange = 1 '編集がらがあった
        grdData.CurrentCell = grdData.Item(0, 0)  'セル選択(列,行)
        Exit Sub
L0:
        MsgBox(g_message, vbExclamation)
    End Sub

    ''' <summary>
    ''' Moves the current sheet one row down, adding an empty row 0 and increasing its row count by
    ''' one.
    ''' </summary>
    Private Sub MEM_Down_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MEM_Down.Click
        On Error GoTo L0
        g_message = "全体の1行下への移動に問題があります。"
        grdData.EndEdit() '編集終了
        Dim i, j, k As Integer
        set_org()
        Dim gridtemp(,,) As Object

        ReDim gridtemp(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            For j = 0 To g_rownumber(k)
                For i = 0 To g_colnumber(k)
                    gridtemp(k, j, i) = g_grid(k, j, i)
                Next i
            Next j
        Next k
        g_rownumber(g_currentpage) = g_rownumber(g_currentpage) + 1
        If g_maxrownumber < g_rownumber(g_currentpage) Then
            g_maxrownumber = g_rownumber(g_currentpage) '最大列行数増
        End If
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            If k = g_currentpage Then
                For j = 0 To g_rownumber(g_currentpage)
                    ' Row 0 is filled with empty strings across all columns; each later row j
                    ' takes old row j-1.
                    If j = 0 Then
                        For i = 0 To g_colnumber(g_currentpage)
                            g_grid(k, j, i) = "" '列名だけ''
                        Next i
                    Else
                        For i = 0 To g_colnumber(g_currentpage)
                            g_grid(k, j, i) = gridtemp(k, j - 1, i)
                        Next i
                    End If
                Next j
            Else
                For j = 0 To g_rownumber(k)
                    For i = 0 To g_colnumber(k)
                        g_grid(k, j, i) = gridtemp(k, j, i)
                    Next i
                Next j
            End If
        Next k
        to_gridcontrol()
        set_edsize(0)    '編集サイズセット
        g_rowcoldisp = 1
        g_togmode = 1 '再度off
        g_editchange = 1 '編集がらがあった
        grdData.CurrentCell = grdData.Item(0, 0)  'セル選択(列,行)
        Exit Sub
L0:
        MsgBox(g_message, vbExclamation)
    End Sub

    ''' <summary>
    ''' Moves the current sheet one row up, dropping row 0 and reducing its row count by one.
    ''' </summary>
    Private Sub MEM_Up_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MEM_Up.Click
        On Error GoTo L0
        g_message = "全体の1行上への移動に問題があります。"
        grdData.EndEdit() '編集終了
        set_org()
        Dim i, j, k As Integer
        Dim gridtemp(,,) As Object
        ReDim gridtemp(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            For j = 0 To g_rownumber(k)
                For i = 0 To g_colnumber(k)
                    gridtemp(k, j, i) = g_grid(k, j, i)
                Next i
            Next j
        Next k
        ' A sheet with a row count of 1 is refused through L0 before anything changes.
        If g_rownumber(g_currentpage) = 1 Then
            g_message = "これ以上移動することはできません。" : GoTo L0
        End If
        g_rownumber(g_currentpage) = g_rownumber(g_currentpage) - 1
        ' The row maximum is rebuilt from all pages, in the same way as the column maximum in the
        ' left shift.
        g_maxrownumber = g_rownumber(0)
        For k = 0 To g_pagenumber - 1
            If g_maxrownumber < g_rownumber(k) Then
                g_maxrownumber = g_rownumber(k)
            End If
        Next k
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For k = 0 To g_pagenumber - 1
            If k = g_currentpage Then
                For j = 0 To g_rownumber(g_currentpage)
                    For i = 0 To g_colnumber(g_currentpage)     '行列幅は1増-１=-1
                        ' New row j takes old row j+1, so old row 0 is discarded.
                        g_grid(k, j, i) = gridtemp(k, j + 1, i)
                    Next i
                Next j
            Else
                For j = 0 To g_rownumber(k)
                    For i = 0 To g_colnumber(k)
                        g_grid(k, j, i) = gridtemp(k, j, i)
                    Next i
                Next j
            End If
        Next k
        to_gridcontrol()
        set_edsize(0)    '編集サイズセット
        g_rowcoldisp = 1
        g_togmode = 1 '再度off
        g_editchange = 1 '編集がらがあった
        grdData.CurrentCell = grdData.Item(0, 0)  'セル選択(列,行)
        Exit Sub
L0:
        MsgBox(g_message, vbExclamation)
    End Sub

    ''' <summary>
    ''' Commits any pending cell edit, then replaces the join form with a new one.
    ''' </summary>
    Private Sub MT_Join_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MT_Join.Click
        grdData.EndEdit()
        ' Any earlier instance is disposed first, so g_frmJoinData holds only the latest form.
        If Not IsNothing(g_frmJoinData) Then g_frmJoinData.Dispose()
        g_frmJoinData = New frmJoinData()
    End Sub

    ''' <summary>
    ''' Pastes the clipboard block transposed: line j of the clipboard goes down grid column col +
    ''' j, and field i goes to row row + i.
    ''' </summary>
    Private Sub ME_TrPaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ME_TrPaste.Click
        Dim r_kosu, c_kosu As Integer
        On Error GoTo L0
        g_message = "貼り付けに問題があります。"
        grdData.EndEdit()
        '最初の行との区別のためそのまま出力
        g_rowcoldisp = 0
        Dim i, j As Integer
        Dim copystr, tempstr As String
        Dim row, col As Integer
        row = grdData.CurrentCell.RowIndex
        col = grdData.CurrentCell.ColumnIndex
        set_org()
        '編集が行われたことを示す
        g_editchange = 1
        copystr = Clipboard.GetText
        ' There is no separate empty check here; a block get_row_col2 cannot size returns 1 and
        ' goes to L0 with the generic message.
        copystr = del_dqcr(copystr)
        'コピーデータを配列にセットする
        tempstr = copystr
        If get_row_col2(tempstr, r_kosu, c_kosu) = 1 Then GoTo L0
        set_copydata(copystr, r_kosu, c_kosu)
        'ペースト範囲を計算
        Dim r_max, c_max As Integer
        ' Transposing swaps the extents. Example: a 2-line, 3-field block at row 4, column 1 gives
        ' r_max = 6 and c_max = 2.
        r_max = row + c_kosu - 1
        c_max = col + r_kosu - 1
        'ペースト範囲が足りなければ拡張するか尋ねる
        If r_max > grdData.RowCount - 1 Or c_max > grdData.ColumnCount - 1 Then
            Dim resp As Integer
            ' Yes grows the grid by exactly the shortfall. In the example, a 5-row grid (last
            ' index 4) gets 6 - 5 + 1 = 2 rows.
            resp = MsgBox("範囲を拡張して貼り付けますか？", 3, "範囲拡張")
            If resp = MsgBoxResult.Yes Then '範囲を拡張して貼り付ける
                If r_max > grdData.RowCount - 1 Then
                    r_add(r_max - grdData.RowCount + 1)
                End If
                If c_max > grdData.ColumnCount - 1 Then
                    c_add(c_max - grdData.ColumnCount + 1)
                End If
            ElseIf resp = DialogResult.No Then '範囲を拡張せず貼り付ける
                ' No clamps the target to the existing grid, so the guard below skips cells that
                ' fall outside it.
                r_max = grdData.RowCount - 1
                c_max = grdData.ColumnCount - 1
            Else
                ' Cancel leaves before g_togmode is changed, so only g_rowcoldisp needs restoring.
                g_rowcoldisp = 1
                Exit Sub
            End If
        End If
        g_togmode = 0
        For j = 0 To r_kosu - 1
            For i = 0 To c_kosu - 1
                If i + row <= r_max And j + col <= c_max Then
                    ' The same value goes to g_grid one index further on in both directions: grid
                    ' cell (column c, row r) pairs with g_grid(page, r+1, c+1).
                    g_grid(g_currentpage, (i + row) + 1, (j + col) + 1) = g_copydata(j, i)
                    grdData.Item(j + col, i + row).Value = g_copydata(j, i)
                End If
            Next i
        Next j
        g_togmode = 1
        set_edsize(0)    '編集サイズセット
        g_rowcoldisp = 1
        ' The cursor returns to the paste origin, and the status bar and cell text box are
        ' refreshed for it.
        grdData.CurrentCell = grdData.Item(col, row)  'セル選択(列,行)
        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = grdData.CurrentCell.Value
        g_rowcoldisp = 1
        grdData.Focus()	'フォーカスを戻す
        Exit Sub
L0:
        txtCellData.Text = "" 'デフォルト解除
        g_rowcoldisp = 1
        grdData.Focus()
        MsgBox(g_message, vbExclamation)
    End Sub

    ''' <summary>
    ''' Commits any pending edit, runs set_org, and opens a fresh frmVSort titled for sheet sorting.
    ''' </summary>
    Private Sub MT_PSort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        grdData.EndEdit()
        set_org()
        If Not IsNothing(g_frmVSort) Then g_frmVSort.Dispose()
        ' g_pagesort is set to 1 before the new frmVSort is created, so the flag is already in
        ' place when its constructor runs.
        g_pagesort = 1
        g_frmVSort = New frmVSort()
        g_frmVSort.lblTitle.Text = "シート並び替え"
    End Sub

    ''' <summary>
    ''' Disposes any earlier free-answer form and stores a new one in g_frmFreeAns. No pending grid
    ''' edit is committed first.
    ''' </summary>
    Private Sub MT_FreeAns_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MT_FreeAns.Click
        If Not IsNothing(g_frmFreeAns) Then g_frmFreeAns.Dispose()
        g_frmFreeAns = New frmFreeAns()
    End Sub

#End Region

End Class
