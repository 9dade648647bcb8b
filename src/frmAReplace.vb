' Bulk replacement of category values for the selected variables in the shared grid data. Loading
' categories puts the chosen variable's category names in column 0, and the user types
' replacements in column 1. Replace then either rewrites g_grid on the current page in place or
' builds a separate result table and opens it in a new result window. Load must run first, because
' Replace reads ncat and catname as Load set them. Option Compare Text makes every string "=" test
' here case-insensitive, including category matching.
Option Compare Text
Public Class frmAReplace
    ''' <summary>
    ''' Category count and names captured by the last load; Replace matches cell values against
    ''' catname by index, so row i of grdData pairs catname(i) with its replacement.
    ''' </summary>
    Dim ncat As Integer
    Dim catname() As String
    Dim cname() As String
    ''' <summary>
    ''' The form becomes an MDI child and shows itself on construction, so creating it with New is
    ''' enough to display it.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    ''' <summary>
    ''' Clears the global reference on disposal, so other code can tell the form is gone.
    ''' </summary>
    Private Sub frmAReplace_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        g_frmAReplace = Nothing
    End Sub

    ''' <summary>
    ''' Starts with one empty two-column row. Programmatic sort mode stops header clicks from
    ''' reordering rows, which would break the row-to-catname pairing.
    ''' </summary>
    Private Sub frmAReplace_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim i As Integer

        Me.Top = 20
        Me.Left = 800
        grdData.RowCount = 1
        grdData.ColumnCount = 2
        grdData.Columns(0).Width = 80
        grdData.Columns(1).Width = 80
        grdData.SelectionMode = DataGridViewSelectionMode.CellSelect
        For i = 0 To grdData.ColumnCount - 1
            grdData.Columns(i).SortMode = DataGridViewColumnSortMode.Programmatic

        Next i

    End Sub

    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set

    End Sub

    Private Sub cmdCatLoad_Click(sender As Object, e As EventArgs) Handles cmdCatLoad.Click
        Dim i, rc As Integer
        Dim ans As Integer
        On Error GoTo 1
        g_message = "カテゴリ名の読み込みに問題があります。"
        ' A gs_pvarnumber of zero means no variable is chosen.
        If gs_pvarnumber = 0 Then
            g_message = "変数を選んで下さい。"
            GoTo 1
        End If
        ' Both helpers return 1 on failure; the jump then shows whatever g_message holds at that
        ' point.
        rc = stat_makedata(3)
        If rc = 1 Then
            GoTo 1
        End If
        rc = stat_setcategory1()
        If rc = 1 Then
            GoTo 1
        End If
        ' Only category set 1 is used. For example, if gs_cat(1) is 3, the grid gets three rows
        ' with headers "1" to "3" and the names in column 0.
        ncat = gs_cat(1)
        ReDim catname(0 To ncat - 1)
        For i = 0 To ncat - 1
            catname(i) = gs_catname(1, i)
        Next i
        grdData.RowCount = ncat
        grdData.Columns(0).HeaderCell.Value = "置換前"
        grdData.Columns(1).HeaderCell.Value = "置換後"
        For i = 1 To ncat
            grdData.Rows(i - 1).HeaderCell.Value = Format(i, "")
        Next i
        For i = 0 To ncat - 1
            grdData(0, i).Value = catname(i)
        Next i

        Exit Sub

1:
        ans = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

    Private Sub cmdReplace_Click(sender As Object, e As EventArgs) Handles cmdReplace.Click
        Dim i, i1, k, l, rc As Integer
        Dim bname() As String
        On Error GoTo 1
        g_message = "文字列の置換に問題があります。"
        ' EndEdit commits a cell still being edited, so its typed replacement is read below.
        grdData.EndEdit()
        g_frmGridEdit.set_org()
        If gs_pvarnumber = 0 Then
            g_message = "変数を選んで下さい。"
            GoTo 1
        End If
        rc = stat_makedata(3)
        If rc = 1 Then
            GoTo 1
        End If
        If chkDirect.Checked = True Then
            ' In-place mode works in two passes through "@name@" placeholders, so a replaced value
            ' is not matched again as another category. For example, with originals A, B and
            ' replacements B, A, a single pass would turn A into B and then B back into A. With
            ' placeholders, A becomes "@B@" and B becomes "@A@", and the second pass yields B and
            ' A, correctly swapped. Data rows in g_grid are 1-based (i1 + 1), and l is the column
            ' taken from gs_vardata.
            ReDim cname(0 To ncat - 1), bname(0 To ncat - 1)
            For i = 0 To ncat - 1
                cname(i) = grdData(1, i).Value
                bname(i) = "@" & cname(i) & "@"
            Next i
            For k = 0 To gs_varnumber - 1
                l = gs_vardata(k)
                For i1 = 0 To g_rownumber(g_currentpage) - 1
                    For i = 0 To ncat - 1
                        If g_grid(g_currentpage, i1 + 1, l) = catname(i) Then
                            g_grid(g_currentpage, i1 + 1, l) = bname(i)
                        End If
                    Next i
                Next i1
            Next k
            For k = 0 To gs_varnumber - 1
                l = gs_vardata(k)
                For i1 = 0 To g_rownumber(g_currentpage) - 1
                    For i = 0 To ncat - 1
                        If g_grid(g_currentpage, i1 + 1, l) = bname(i) Then
                            g_grid(g_currentpage, i1 + 1, l) = cname(i)
                        End If
                    Next i
                Next i1
            Next k
            ' Pushes the modified g_grid back into the visible grid.
            g_frmGridEdit.to_gridcontrol()
        Else
            ' Result mode leaves g_grid untouched. In the result table, row 0 holds variable names
            ' and column 0 copies column 0 of each data row. A cell whose value matches no
            ' category stays unset.
            ReDim cname(0 To ncat - 1), bname(0 To ncat - 1)
            For i = 0 To ncat - 1
                cname(i) = grdData(1, i).Value
            Next i
            g_resgridrow = g_rownumber(g_currentpage)
            g_resgridcol = gs_varnumber
            ReDim g_resgriddata(0 To g_resgridrow, 0 To g_resgridcol)
            For k = 0 To gs_varnumber - 1
                g_resgriddata(0, k + 1) = gs_varname(k)
            Next k
            For i1 = 0 To g_rownumber(g_currentpage) - 1
                g_resgriddata(i1 + 1, 0) = g_grid(g_currentpage, i1 + 1, 0)
            Next i1
            For k = 0 To gs_varnumber - 1
                l = gs_vardata(k)
                For i1 = 0 To g_rownumber(g_currentpage) - 1
                    For i = 0 To ncat - 1
                        If g_grid(g_currentpage, i1 + 1, l) = catname(i) Then
                            g_resgriddata(i1 + 1, k + 1) = cname(i)
                        End If
                    Next i
                Next i1
            Next k
            g_resgridautodecimal = False
            g_resgridcaption = "一括置換結果"
            ' Any previous result window is disposed, so a single one remains. The g_resgrid*
            ' values are all set before the new window is created.
            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
        End If
        Exit Sub
1:
        rc = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub


    End Sub

    Private Sub grdData_KeyDown(sender As Object, e As KeyEventArgs) Handles grdData.KeyDown
        Dim ans As Integer

        ' Ctrl+C and Ctrl+V reuse the button handlers; Delete clears the selected cells.
        If (e.Modifiers And Keys.Control) = Keys.Control And e.KeyCode = Keys.C Then
            cmdCopy_Click(sender, e)
        ElseIf (e.Modifiers And Keys.Control) = Keys.Control And e.KeyCode = Keys.V Then
            cmdPaste_Click(sender, e)
        ElseIf e.KeyCode = Keys.Delete Then
            Dim i, j, k, sr, sc, er, ec As Integer

            k = grdData.SelectedCells.Count
            If k < 1 Then
                g_message = "出力範囲を指定して下さい。"
                GoTo 1
            End If
            ' Every selected cell is cleared. The first and last entries of SelectedCells
            ' choose the cell that becomes current afterwards.
            sc = smaller(grdData.SelectedCells(0).ColumnIndex, grdData.SelectedCells(k - 1).ColumnIndex)
            ec = larger(grdData.SelectedCells(0).ColumnIndex, grdData.SelectedCells(k - 1).ColumnIndex)
            sr = smaller(grdData.SelectedCells(0).RowIndex, grdData.SelectedCells(k - 1).RowIndex)
            er = larger(grdData.SelectedCells(0).RowIndex, grdData.SelectedCells(k - 1).RowIndex)
            For i = 0 To k - 1
                grdData.SelectedCells(i).Value = ""
            Next i
            grdData.CurrentCell = grdData(sc, sr)
        End If
        Exit Sub

1:
        ans = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub


    End Sub

    ''' <summary>
    ''' Clicking a row header switches to row selection, and clicking a column header switches to
    ''' column selection. The mode then stays until another header click.
    ''' </summary>
    Private Sub grdData_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdData.CellClick
        If e.ColumnIndex = -1 Then
            grdData.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        ElseIf e.RowIndex = -1 Then
            grdData.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
        End If

    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        Dim i, j, k As Integer
        Dim sr, sc, er, ec As Integer
        Dim res, a, b As String
        Dim ans As Integer

        On Error GoTo 1
        g_message = "コピーに問題があります。"
        g_rowcoldisp = 0
        k = grdData.SelectedCells.Count
        If k < 1 Then
            g_message = "出力範囲を指定して下さい。"
            GoTo 1
        End If
        ' Copies the bounding rectangle of all selected cells, so a scattered selection also
        ' copies the unselected cells between them. Columns are joined with tabs, and every row,
        ' including the last, ends with CRLF. For example, cells a, b / c, d give
        ' "a<Tab>b<CR><LF>c<Tab>d<CR><LF>".
        sr = grdData.SelectedCells(0).RowIndex
        er = grdData.SelectedCells(0).RowIndex
        sc = grdData.SelectedCells(0).ColumnIndex
        ec = grdData.SelectedCells(0).ColumnIndex
        For i = 0 To k - 1
            If grdData.SelectedCells(i).RowIndex < sr Then
                sr = grdData.SelectedCells(i).RowIndex
            End If
            If grdData.SelectedCells(i).ColumnIndex < sc Then
                sc = grdData.SelectedCells(i).ColumnIndex
            End If
            If grdData.SelectedCells(i).RowIndex > er Then
                er = grdData.SelectedCells(i).RowIndex
            End If
            If grdData.SelectedCells(i).ColumnIndex > ec Then
                ec = grdData.SelectedCells(i).ColumnIndex
            End If
        Next i
        res = ""
        For i = sr To er
            b = ""
            For j = sc To ec
                a = grdData(j, i).Value
                If j = sc Then
                    b = a
                Else
                    b = b & vbTab & a
                End If
            Next j
            res = res & b & vbCrLf
        Next i
        Clipboard.SetDataObject(res)
        Exit Sub

1:
        ans = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub


    End Sub

    Private Sub cmdPaste_Click(sender As Object, e As EventArgs) Handles cmdPaste.Click
        Dim i, j, k, l, rc As Integer
        Dim ans As Integer
        Dim sr, sc, erow, ecol As Integer
        Dim res, res1 As String

        On Error GoTo 1
        g_message = "貼付けに問題があります。"
        sr = grdData.CurrentCell.RowIndex
        sc = grdData.CurrentCell.ColumnIndex
        res = Clipboard.GetText()
        res1 = res
        ' get_row_col2 sizes the clipboard text into erow rows by ecol columns, returning 1 on
        ' failure. set_copydata then fills g_copydata with the pieces.
        rc = get_row_col2(res1, erow, ecol)
        If rc = 1 Then
            GoTo 1
        End If
        set_copydata(res, erow, ecol)
        k = sr + erow - 1
        l = sc + ecol - 1
        ' If the block overflows either edge, both limits are clamped to the grid's last row and
        ' column, and the per-cell check drops the pieces outside. For example, pasting 2x2 at row
        ' 2 into a 3x2 grid gives k=2, l=1, so only the first clipboard row is written.
        If k > grdData.RowCount - 1 Or l > grdData.ColumnCount - 1 Then
            k = grdData.RowCount - 1
            l = grdData.ColumnCount - 1
        End If
        For i = 0 To erow - 1
            For j = 0 To ecol - 1
                If i + sr <= k And j + sc <= l Then
                    grdData(j + sc, i + sr).Value = g_copydata(i, j)
                End If
            Next j
        Next i
        ' The cursor returns to the paste origin.
        grdData.CurrentCell = grdData(sc, sr)
        Exit Sub

1:
        ans = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

    Private Sub cmdLRCopy_Click(sender As Object, e As EventArgs) Handles cmdLRCopy.Click
        Dim i As Integer

        ' Copies every original into the replacement column, which is a starting point for
        ' editing. It also resets ncat to the grid's row count.
        ncat = grdData.RowCount
        For i = 0 To ncat - 1
            grdData(1, i).Value = grdData(0, i).Value

        Next i

    End Sub

    Private Sub cmdAddAt_Click(sender As Object, e As EventArgs) Handles cmdAddAt.Click
        Dim i, j As Integer

        j = grdData.RowCount
        For i = 0 To j - 1
            ' Adds the four-character prefix "^^00" to every replacement value.
            grdData(1, i).Value = "^^00" & grdData(1, i).Value
        Next i

    End Sub

    Private Sub cmdDelAt_Click(sender As Object, e As EventArgs) Handles cmdDelAt.Click
        Dim i, j As Integer
        Dim a As String

        j = grdData.RowCount
        For i = 0 To j - 1
            a = grdData(1, i).Value
            ' Removes four characters whenever the value starts with "^^", undoing the prefix
            ' added above. For example, "^^00Male" becomes "Male".
            If SLeft(a, 2) = "^^" Then
                grdData(1, i).Value = SRight(a, Len(a) - 4)
            End If
        Next i

    End Sub
End Class
