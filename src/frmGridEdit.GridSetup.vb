' Moves grid data between page-based global arrays and the grdData control, keeps a saved copy
' that can be swapped with the live data, and sizes and lays out the edit form. g_grid(page, row,
' col) stores each page with row 0 as the column headers, column 0 as the row headers and (0,0) as
' the top-left header, so control cell (c, r) maps to g_grid(page, r+1, c+1). g_rownumber and
' g_colnumber give each page's data counts, and g_maxrownumber and g_maxcolnumber bound the array.
' to_gridcontrol and change_page fill the control from the current page, from_gridcontrol writes
' it back, and set_org and change_grid_org maintain the org_ copy. g_rowcoldisp and g_togmode are
' cleared while the control is refilled and set to 1 afterwards.
Option Compare Text
Option Strict On
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmGridEdit
    Inherits System.Windows.Forms.Form

    'グリッド設定変更前保存用

    'オリジナルグリッド変更後保存用

    '全体画面表示の可否の設定,列幅の設定
    Public Sub set_edsize(ByVal mode As Integer)
        On Error GoTo Err_
        ' Auto-sizing measures every row header, so above 10000 rows a fixed width of 100 is used
        ' instead.
        If g_rownumber(g_currentpage) <= 10000 Then
            grdData.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
        Else
            grdData.RowHeadersWidth = 100
        End If

        Dim tmp_h As Integer
        ' Row header width is capped at 200, and tmp_h starts the width sum from that value.
        If grdData.RowHeadersWidth > 200 Then
            grdData.RowHeadersWidth = 200
            tmp_h = 200
        Else
            tmp_h = grdData.RowHeadersWidth
        End If
        Dim tmp_w As Integer = tmp_h
        Dim ib As Integer
        For ib = 0 To g_colnumber(g_currentpage) - 1
            tmp_w += grdData.Columns(ib).Width
        Next ib
        ' Form width is the header plus all column widths plus 40, limited to three quarters of
        ' the parent's width. For example, a header of 50 and three columns of 76 give 318, which
        ' stays as is under a 1200-wide parent whose limit is 900.
        If (tmp_w + 40) < g_frmMDIAnalysis.Width * 3 / 4 Then
            Me.Width = tmp_w + 40
        Else
            Me.Width = CInt(g_frmMDIAnalysis.Width * 3 / 4)
        End If
        ' Only mode 0 also fits the height. It uses the column header height plus every row height
        ' plus 130; if the bottom edge would come within 90 of the parent's height, the form
        ' instead extends from Me.Top to 120 short of it.
        If mode = 0 Then
            Dim tmp_c As Integer = grdData.ColumnHeadersHeight
            Dim tmp_r As Integer = grdData.Rows(0).Height
            tmp_h = tmp_c
            Dim ir As Integer

            For ir = 0 To g_rownumber(g_currentpage) - 1
                tmp_h += grdData.Rows(ir).Height
            Next ir
            If (Me.Top + tmp_h + 130) < g_frmMDIAnalysis.Height - 90 Then
                Me.Height = tmp_h + 130
            Else
                Me.Height = g_frmMDIAnalysis.Height - Me.Top - 120
            End If
        End If

        ' Programmatic sort mode stops a header click from re-sorting the rows, so they stay in
        ' the order loaded from g_grid.
        For ib = 0 To grdData.ColumnCount - 1
            grdData.Columns(ib).SortMode = DataGridViewColumnSortMode.Programmatic
        Next ib
        Exit Sub

' If measuring fails, for example because a count exceeds the control's rows or columns, the
' cursor is moved to the first cell.
Err_:
        grdData.CurrentCell = grdData.Item(0, 0)
    End Sub

    ''' <summary>
    ''' Returns 1 and sets g_message as soon as any cell on any page contains a comma, and 0 if none
    ''' does. Header cells are included because the loops run inclusive from index 0. A runtime
    ''' error also returns 1, with its own message.
    ''' </summary>
    Private Function chk_comma() As Integer
On Error GoTo Err_

        Dim ic, id, i, iret, chk As Integer
        chk = 0
        For i = 0 To g_pagenumber - 1
            For ic = 0 To g_rownumber(i)
                For id = 0 To g_colnumber(i)
                    If InStr(1, CStr(g_grid(i, ic, id)), ",", CompareMethod.Text) >= 1 Then
                        iret = 1
                        g_message = "グリッドデータ中にカンマが含まれると保存できません。"
                        Return iret
                    End If
                Next id
            Next ic
        Next i
        Return 0

Err_:
        iret = 1
        g_message = "チェック時エラー(chk_comma)"
        Return iret
    End Function

    ''' <summary>
    ''' Records the largest row and column counts across all pages. These bounds are used whenever
    ''' g_grid and its copies are redimensioned. Returns 0, or 1 with g_message set on error; with
    ''' no pages, both bounds become 0.
    ''' </summary>
    Public Function set_maxrowcol() As Integer
        On Error GoTo Err_
        Dim i, iret As Integer
        Dim maxr, maxc As Integer
        maxr = 0
        maxc = 0
        For i = 0 To g_pagenumber - 1
            If g_rownumber(i) > maxr Then
                maxr = g_rownumber(i)
            End If
            If g_colnumber(i) > maxc Then
                maxc = g_colnumber(i)
            End If
        Next i
        g_maxrownumber = maxr
        g_maxcolnumber = maxc
        Return 0
Err_:
        iret = 1
        g_message = "最大行と最大列の設定に問題があります。(set_maxrowcol)"
        Return iret
    End Function
    ''' <summary>
    ''' Resets slots 0 to 10 of the scratch arrays g_integer, g_double, g_string and g_boolean.
    ''' InitData below does the same reset.
    ''' </summary>
    Private Sub ginit()
        On Error GoTo Err_
        Dim idim As Integer
        For idim = 0 To 10
            g_integer(idim) = 0
            g_double(idim) = 0
            g_string(idim) = ""
            g_boolean(idim) = True
        Next idim
        Exit Sub
Err_:
    End Sub

    ''' <summary>
    ''' Snapshots the whole editing state into the org_ arrays: page count, bounds, per-page counts,
    ''' every page's cells including headers, both comments per page, the current page and the
    ''' 1-based cursor position. An error stops the copy silently.
    ''' </summary>
    Public Sub set_org()
        On Error GoTo Err_
        Dim ic, id, i As Integer
        org_pagenumber = g_pagenumber
        org_maxrownumber = g_maxrownumber
        org_maxcolnumber = g_maxcolnumber
        ReDim org_rownumber(org_pagenumber - 1)
        ReDim org_colnumber(org_pagenumber - 1)
        ' org_grid is sized from the bounds, so they must be at least as large as every page's
        ' counts or the copy fails part way.
        ReDim org_grid(org_pagenumber - 1, org_maxrownumber, org_maxcolnumber)

        ReDim org_pagecomment(org_pagenumber - 1, 1)
        For i = 0 To org_pagenumber - 1

            org_rownumber(i) = g_rownumber(i)
            org_colnumber(i) = g_colnumber(i)

            For ic = 0 To org_rownumber(i)
                For id = 0 To org_colnumber(i)
                    org_grid(i, ic, id) = g_grid(i, ic, id)
                Next id
            Next ic
        Next i
        For i = 0 To org_pagenumber - 1
            org_pagecomment(i, 0) = g_pagecomment(i, 0)
            org_pagecomment(i, 1) = g_pagecomment(i, 1)
        Next i
        org_currentpage = g_currentpage
        ' Stored 1-based; change_grid_org subtracts 1 when restoring the cursor.
        org_row = grdData.CurrentCell.RowIndex + 1
        org_col = grdData.CurrentCell.ColumnIndex + 1
        Exit Sub

Err_:
    End Sub

    ''' <summary>
    ''' Swaps the live data with the org_ snapshot. The live state goes into the p_ arrays, the
    ''' snapshot is restored into g_ and displayed, and then the p_ copy becomes the new snapshot,
    ''' so a second call swaps back.
    ''' </summary>
    Private Sub change_grid_org()
        On Error GoTo Err_
        Dim ic, id, i As Integer
        ' Clears the flags while the control is refilled. The code after Err_ sets them back to 1,
        ' including when an error jumps there.
        g_rowcoldisp = 0
        g_togmode = 0
        p_pagenumber = g_pagenumber
        p_maxrownumber = g_maxrownumber
        p_maxcolnumber = g_maxcolnumber
        ReDim p_rownumber(p_pagenumber - 1)
        ReDim p_colnumber(p_pagenumber - 1)
        ReDim p_grid(p_pagenumber - 1, p_maxrownumber, p_maxcolnumber)
        ReDim p_pagecomment(p_pagenumber - 1, 1)
        For i = 0 To p_pagenumber - 1
            p_rownumber(i) = g_rownumber(i)
            p_colnumber(i) = g_colnumber(i)
            For ic = 0 To p_rownumber(i)
                For id = 0 To p_colnumber(i)
                    p_grid(i, ic, id) = g_grid(i, ic, id)
                Next id
            Next ic
        Next i
        For i = 0 To p_pagenumber - 1
            p_pagecomment(i, 0) = g_pagecomment(i, 0)
            p_pagecomment(i, 1) = g_pagecomment(i, 1)
        Next i
        p_currentpage = g_currentpage
        p_row = grdData.CurrentCell.RowIndex + 1
        p_col = grdData.CurrentCell.ColumnIndex + 1

        g_pagenumber = org_pagenumber
        g_maxrownumber = org_maxrownumber
        g_maxcolnumber = org_maxcolnumber
        ReDim g_rownumber(g_pagenumber - 1)
        ReDim g_colnumber(g_pagenumber - 1)
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        ReDim g_pagecomment(g_pagenumber - 1, 1)
        For i = 0 To g_pagenumber - 1
            g_rownumber(i) = org_rownumber(i)
            g_colnumber(i) = org_colnumber(i)
            For ic = 0 To g_rownumber(i)
                For id = 0 To g_colnumber(i)
                    g_grid(i, ic, id) = org_grid(i, ic, id)
                Next id
            Next ic
        Next i
        For i = 0 To g_pagenumber - 1
            g_pagecomment(i, 0) = org_pagecomment(i, 0)
            g_pagecomment(i, 1) = org_pagecomment(i, 1)
        Next i
        g_currentpage = org_currentpage
        ' Keeps the restored page index no higher than the last page.
        If g_currentpage > g_pagenumber - 1 Then
            g_currentpage = g_pagenumber - 1
        End If

        grdData.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        grdData.ColumnCount = g_colnumber(g_currentpage)
        grdData.RowCount = g_rownumber(g_currentpage)
        grdData.TopLeftHeaderCell.Value = g_grid(g_currentpage, 0, 0)

        ' Headers come from row 0 and column 0 of the page, and every column gets the default
        ' width gridwidth.
        For ic = 1 To g_colnumber(g_currentpage)
            grdData.Columns(ic - 1).HeaderCell.Value = g_grid(g_currentpage, 0, ic)
            grdData.Columns(ic - 1).Width = gridwidth
        Next ic
        For id = 1 To g_rownumber(g_currentpage)
            grdData.Rows(id - 1).HeaderCell.Value = g_grid(g_currentpage, id, 0)
        Next id

        For id = 1 To g_rownumber(g_currentpage)
            For ic = 1 To g_colnumber(g_currentpage)
                grdData.Item(ic - 1, id - 1).Value = g_grid(g_currentpage, id, ic)
            Next ic
        Next id

        txtAnalysis.Text = g_pagecomment(g_currentpage, 0)
        txtNote.Text = g_pagecomment(g_currentpage, 1)

        ' org_row is 1-based. With 3 rows, org_row 2 selects row index 1, while org_row 5 is
        ' clamped to the last row, index 2. Columns are clamped the same way below.
        If org_row >= g_rownumber(g_currentpage) Then
            grdData.CurrentCell = grdData.Item(grdData.CurrentCell.ColumnIndex, g_rownumber(g_currentpage) - 1)
        Else
            grdData.CurrentCell = grdData.Item(grdData.CurrentCell.ColumnIndex, org_row - 1)
        End If

        If org_col >= g_colnumber(g_currentpage) Then
            grdData.CurrentCell = grdData.Item(g_colnumber(g_currentpage) - 1, grdData.CurrentCell.RowIndex)
        Else
            grdData.CurrentCell = grdData.Item(org_col - 1, grdData.CurrentCell.RowIndex)
        End If

        ' The status text shows current page/total pages and the 1-based cursor, e.g. "2/3
        ' (4,1)".
        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"

        txtCellData.Text = CStr(grdData.CurrentCell.Value)

        ' The pre-swap live data saved in p_ now becomes the snapshot.
        org_pagenumber = p_pagenumber
        org_maxrownumber = p_maxrownumber
        org_maxcolnumber = p_maxcolnumber
        ReDim org_rownumber(org_pagenumber - 1)
        ReDim org_colnumber(org_pagenumber - 1)
        ReDim org_grid(org_pagenumber - 1, org_maxrownumber, org_maxcolnumber)
        ReDim org_pagecomment(org_pagenumber - 1, 1)
        For i = 0 To org_pagenumber - 1
            org_rownumber(i) = p_rownumber(i)
            org_colnumber(i) = p_colnumber(i)
            For ic = 0 To org_rownumber(i)
                For id = 0 To org_colnumber(i)
                    org_grid(i, ic, id) = p_grid(i, ic, id)
                Next id
            Next ic
        Next i
        For i = 0 To org_pagenumber - 1
            org_pagecomment(i, 0) = p_pagecomment(i, 0)
            org_pagecomment(i, 1) = p_pagecomment(i, 1)
        Next i

' Reached both by falling through and on error, so the snapshot's page and cursor and the flag
' values are set here on either path.
Err_:
        org_currentpage = p_currentpage
        org_row = p_row
        org_col = p_col
        g_rowcoldisp = 1
        g_togmode = 1
        grdData.Focus()
    End Sub

    ''' <summary>
    ''' Redimensions g_grid to the current page count and bounds while keeping each page's cells, by
    ''' copying through tmp_grid. This is needed because ReDim Preserve can only change the last
    ''' dimension. Cells outside each page's counts are cleared, and an error stops silently.
    ''' </summary>
    Public Sub reset_grid()
        On Error GoTo Err_
        Dim ic, id, i As Integer
        Dim tmp_grid(,,) As Object
        ReDim tmp_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For i = 0 To g_pagenumber - 1
            For id = 0 To g_rownumber(i)
                For ic = 0 To g_colnumber(i)
                    tmp_grid(i, id, ic) = g_grid(i, id, ic)
                Next ic
            Next id
        Next i
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For i = 0 To g_pagenumber - 1
            For id = 0 To g_rownumber(i)
                For ic = 0 To g_colnumber(i)
                    g_grid(i, id, ic) = tmp_grid(i, id, ic)
                Next ic
            Next id
        Next i
        Exit Sub

Err_:
    End Sub

    ''' <summary>
    ''' Rebuilds g_grid at the current bounds and fills each page's header and data cells from
    ''' q_grid, using the g_ row and column counts.
    ''' </summary>
    Public Sub from_qgrid()
        On Error GoTo Err_
        Dim i, id, ic As Integer
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For i = 0 To g_pagenumber - 1
            For id = 0 To g_rownumber(i)
                For ic = 0 To g_colnumber(i)
                    g_grid(i, id, ic) = q_grid(i, id, ic)
                Next ic
            Next id
        Next i
        Exit Sub
Err_:
    End Sub

    ''' <summary>
    ''' Displays the current page of g_grid in grdData, with its headers and comments. Unlike
    ''' change_page, it does not touch column widths, the cursor or the status bar. On error the
    ''' flags stay 0.
    ''' </summary>
    Public Sub to_gridcontrol()
        On Error GoTo Err_
        Dim ic, id As Integer
        g_rowcoldisp = 0
        g_togmode = 0
        grdData.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        grdData.RowCount = g_rownumber(g_currentpage)
        grdData.ColumnCount = g_colnumber(g_currentpage)
        grdData.TopLeftHeaderCell.Value = g_grid(g_currentpage, 0, 0)

        For ic = 1 To g_colnumber(g_currentpage)
            grdData.Columns(ic - 1).HeaderCell.Value = g_grid(g_currentpage, 0, ic)
        Next ic
        For id = 1 To g_rownumber(g_currentpage)
            grdData.Rows(id - 1).HeaderCell.Value = g_grid(g_currentpage, id, 0)
            For ic = 1 To g_colnumber(g_currentpage)
                grdData.Item(ic - 1, id - 1).Value = g_grid(g_currentpage, id, ic)
            Next ic
        Next id

        txtAnalysis.Text = g_pagecomment(g_currentpage, 0)
        txtNote.Text = g_pagecomment(g_currentpage, 1)
        g_rowcoldisp = 1
        g_togmode = 1
Err_:
        grdData.Focus()
    End Sub
    ''' <summary>
    ''' Does the reverse of to_gridcontrol: copies the current page's headers, cells and both
    ''' comment boxes from the controls back into g_grid. It must run before g_currentpage changes,
    ''' because change_page and to_gridcontrol overwrite the control from g_grid.
    ''' </summary>
    Public Sub from_gridcontrol()
        On Error GoTo Err_
        Dim ic, id As Integer
        g_grid(g_currentpage, 0, 0) = grdData.TopLeftHeaderCell.Value
        For ic = 0 To g_colnumber(g_currentpage) - 1
            g_grid(g_currentpage, 0, ic + 1) = grdData.Columns(ic).HeaderCell.Value
        Next ic
        For id = 0 To g_rownumber(g_currentpage) - 1
            g_grid(g_currentpage, id + 1, 0) = grdData.Rows(id).HeaderCell.Value
            For ic = 0 To g_colnumber(g_currentpage) - 1
                g_grid(g_currentpage, id + 1, ic + 1) = grdData.Item(ic, id).Value
            Next ic
        Next id
        g_pagecomment(g_currentpage, 0) = txtAnalysis.Text
        g_pagecomment(g_currentpage, 1) = txtNote.Text

Err_:
        grdData.Focus()
    End Sub
    ''' <summary>
    ''' Displays page g_currentpage in grdData, resets column widths and moves the cursor to the
    ''' first cell. g_message is set first so the error handler's message box can explain a failure.
    ''' </summary>
    Public Sub change_page()
        On Error GoTo Err_
        Dim ic, id As Integer
        g_message = "データ設定に問題があります。(change_page)"
        g_rowcoldisp = 0
        ' Uses cell selection here, whereas to_gridcontrol and change_grid_org use row header
        ' selection.
        grdData.SelectionMode = DataGridViewSelectionMode.CellSelect
        grdData.RowCount = g_rownumber(g_currentpage)
        grdData.ColumnCount = g_colnumber(g_currentpage)
        ' The first cell is set before the status text is built, so the text reports that cell.
        grdData.CurrentCell = grdData.Item(0, 0)

        StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"

        g_togmode = 0
        grdData.TopLeftHeaderCell.Value = g_grid(g_currentpage, 0, 0)
        For ic = 0 To g_colnumber(g_currentpage) - 1
            grdData.Columns(ic).Width = gridwidth
            grdData.Columns(ic).HeaderCell.Value = g_grid(g_currentpage, 0, ic + 1)
        Next ic
        For id = 0 To g_rownumber(g_currentpage) - 1
            grdData.Rows(id).HeaderCell.Value = g_grid(g_currentpage, id + 1, 0)
            For ic = 0 To g_colnumber(g_currentpage) - 1
                grdData(ic, id).Value = g_grid(g_currentpage, id + 1, ic + 1)
            Next ic
        Next id
        txtAnalysis.Text = g_pagecomment(g_currentpage, 0)
        txtNote.Text = g_pagecomment(g_currentpage, 1)
        g_frmGridEdit.StatusBarPanel1.Text = VB.Format(g_currentpage + 1, "") & "/" & VB.Format(g_pagenumber, "") & "  (" & VB.Format(g_frmGridEdit.grdData.CurrentCell.RowIndex + 1, "") & "," & VB.Format(g_frmGridEdit.grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        g_frmGridEdit.txtCellData.Text = CStr(g_frmGridEdit.grdData.CurrentCell.Value)
        g_togmode = 1
        g_rowcoldisp = 1
        ' The title shows g_fname, or New Data when no file is selected.
        If g_selfilename = "" Then
            Me.Text = "データ編集 New Data"
        Else
            Me.Text = "データ編集 " + g_fname
        End If
        grdData.CurrentCell = grdData.Item(0, 0)
        grdData.CurrentCell.Selected = True
        txtCellData.Text = CStr(grdData.CurrentCell.Value)
        Exit Sub
' On failure the first cell is still selected before the message is shown.
Err_:
        grdData.Show()
        grdData.CurrentCell = grdData.Item(0, 0)
        grdData.CurrentCell.Selected = True
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Same reset as ginit, but public so it can be called from outside the form.
    ''' </summary>
    Public Sub InitData()
        On Error GoTo Err_
        Dim idim As Integer
        For idim = 0 To 10
            g_integer(idim) = 0
            g_double(idim) = 0
            g_string(idim) = ""
            g_boolean(idim) = True
        Next idim
        Exit Sub
Err_:
    End Sub

    ''' <summary>
    ''' Resets g_graphchange, clears the global form reference and unchecks the parent's grid menu
    ''' item.
    ''' </summary>
    Private Sub frmGridEdit_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        g_graphchange = 0
        g_frmGridEdit = Nothing
        g_frmMDIAnalysis.M_O_Grid.Checked = False
    End Sub

    ''' <summary>
    ''' Starts a blank document: one page with one data row and one column, no file name, empty
    ''' comments, and the form at its minimum size in the parent's top-left corner.
    ''' </summary>
    Private Sub frmEdit_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        On Error GoTo Err_
        g_newfile = 1
        g_editchange = 0
        g_analyzed = 0
        MenuStrip1.Visible = False
        g_frmMDIAnalysis.M_O_Grid.Checked = True
        Me.Text = "データ編集 New Data"
        g_selfilename = ""
        Dim ir, ic, id As Integer
        Dim tmp As Object = 0
        g_pagenumber = 1
        g_currentpage = 0
        ReDim g_rownumber(0)
        ReDim g_colnumber(0)
        g_rownumber(0) = 1
        g_colnumber(0) = 1
        g_maxrownumber = 1
        g_maxcolnumber = 1
        ReDim g_pagecomment(g_pagenumber - 1, 1)
        ReDim org_pagecomment(g_pagenumber - 1, 1)
        g_pagecomment(0, 0) = ""
        g_pagecomment(0, 1) = ""
        org_pagecomment(0, 0) = ""
        org_pagecomment(0, 1) = ""
        Me.Top = 0
        Me.Left = 0

        Me.Width = Me.MinimumSize.Width
        Me.Height = Me.MinimumSize.Height

        txtCellData.Top = 5
        txtCellData.Left = 290
        txtCellData.Width = Me.Width - 310

        StatusBar1.Height = 28
        ' The third status panel takes whatever width the first two panels leave.
        StatusBarPanel3.Width = Me.ClientRectangle.Width - StatusBarPanel1.Width - StatusBarPanel2.Width

        grdData.Top = ToolBar1.Height
        grdData.Left = 0
        grdData.Width = Me.ClientRectangle.Width
        grdData.Height = Me.ClientRectangle.Height - ToolBar1.Height - StatusBar1.Height - 10
        ' The two comment boxes are placed on the status bar.
        txtAnalysis.Parent = StatusBar1
        txtNote.Parent = StatusBar1
        txtAnalysis.Top = 10
        txtNote.Top = 10
        txtNote.Width = StatusBarPanel3.Width - 50
        ' Bounds (0,1,1) hold the top-left header, one column header, one row header and the
        ' single data cell.
        ReDim g_grid(0, 1, 1)
        grdData.ColumnCount = 1
        grdData.RowCount = 1
        ' gridwidth is the default column width that change_page and change_grid_org apply.
        gridwidth = 76
        grdData.Columns(0).Width = gridwidth
        grdData.ColumnHeadersHeight = 20
        grdData.SelectionMode = DataGridViewSelectionMode.CellSelect
        For ir = 0 To grdData.ColumnCount - 1
            grdData.Columns(ir).SortMode = DataGridViewColumnSortMode.Programmatic
        Next ir
        ' The blank document becomes the first snapshot, so change_grid_org has something to swap
        ' with.
        set_org()
        g_togmode = 1
        ir = grdData.CurrentCell.RowIndex
        ic = grdData.CurrentCell.ColumnIndex
        StatusBarPanel1.Text = "1/1  (" + VB.Format(ir + 1, "") + "," + VB.Format(ic + 1, "") + ")"

        grdData.CurrentCell = grdData.Item(0, 0)
        grdData.CurrentCell.Selected = True

        txtCellData.Text = CStr(grdData.CurrentCell.Value)
        grdData.Focus()
        Exit Sub
Err_:
    End Sub

    Private Sub frmEdit_Resize(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Resize

        ' Skipped when minimized, because the client area then has no size and the computed widths
        ' would be zero or negative.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        ' The third panel never shrinks below its MinWidth.
        StatusBarPanel3.Width = Math.Max(StatusBarPanel3.MinWidth, Me.ClientRectangle.Width - StatusBarPanel1.Width - StatusBarPanel2.Width)
        txtNote.Width = StatusBarPanel3.Width - 50
        grdData.Top = ToolBar1.Height
        grdData.Left = 0
        grdData.Width = Me.ClientRectangle.Width
        grdData.Height = Me.ClientRectangle.Height - ToolBar1.Height - StatusBar1.Height - 10
        txtCellData.Top = 5
        txtCellData.Left = 290
        txtCellData.Width = Me.Width - 310

    End Sub

    ''' <summary>
    ''' Ends any cell edit in progress, snapshots the data with set_org, and replaces any existing
    ''' frmCalc with a new instance.
    ''' </summary>
    Public Sub M_T_Calc_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles M_T_Calc.Click
        grdData.EndEdit()
        set_org()
        If Not IsNothing(g_frmCalc) Then
            g_frmCalc.Dispose()
        End If
        g_frmCalc = New frmCalc()
    End Sub

End Class
