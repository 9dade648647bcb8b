' Edits one column of names, chosen by g_fieldorrecord: row names (0) or column names (1) of the
' current page's grid, or item names (2) or series/legend names (3) of the result graph. Load
' copies those names from g_grid or g_resgraphdata into column 0 of grdData, and in row-name mode
' it also keeps a snapshot in orgdata. The buttons and the Delete key change only that grid
' column: clear, sequential numbering, keep multiples, strip the first character, and clipboard
' copy and paste. Only OK writes the column back into the shared globals, sets g_answer and
' g_editchange, and refreshes the result graph.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmField
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Row names as loaded, zero-based so that orgdata(i) matches grid row i; filled only in
    ''' row-name mode and read by cmdMod when chkOrg is checked.
    ''' </summary>
    Dim orgdata() As Object

    ''' <summary>
    ''' Closes without writing anything back, so g_answer keeps the 0 set in Load.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Close()
    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        Dim i As Integer
        On Error GoTo err_Renamed

        ' Blanks every row of column 0 in any mode; the globals stay unchanged until OK.
        For i = 0 To grdData.RowCount - 1
            grdData.Item(0, i).Value = ""
        Next i
        grdData.Focus()
        Exit Sub
err_Renamed:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdNum_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNum.Click
        Dim sno, add, num As Double
        Dim i As Integer
        On Error GoTo err_Renamed

        ' Start and step each fall back to 1 when empty or not numeric. Example: name "var", start
        ' 5, step 2 gives var5, var7, var9 and so on.
        If txtTop.Text <> "" And IsNumeric(txtTop.Text) = True Then
            sno = Val(txtTop.Text)
        Else
            sno = 1
        End If

        If txtAdd.Text <> "" And IsNumeric(txtAdd.Text) = True Then
            add = Val(txtAdd.Text)
        Else
            add = 1
        End If

        ' Column-name mode fills g_colnumber rows and every other mode fills g_rownumber rows of
        ' the current page; Format with an empty pattern turns the number into plain text.
        If g_fieldorrecord = 1 Then
            num = sno
            For i = 1 To g_colnumber(g_currentpage)
                grdData.Item(0, i - 1).Value = txtName.Text & Format(num, "")
                num = num + add
            Next
        Else
            num = sno
            For i = 1 To g_rownumber(g_currentpage)
                grdData.Item(0, i - 1).Value = txtName.Text & Format(num, "")
                num = num + add
            Next
        End If

        Exit Sub
err_Renamed:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim i As Integer
        On Error GoTo err_Renamed

        ' Commits a cell still being edited so its typed value is part of the copy below.
        grdData.EndEdit()
        g_answer = 1
        g_editchange = 1
        ' set_org is called and graph_first is set before g_field is rebuilt; graph_first is
        ' changed only when a result graph form exists.
        g_frmGridEdit.set_org()
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.graph_first = 2

        If g_fieldorrecord = 0 Then '行データ
            ' ReDim to the count makes g_field indexed 1..count with index 0 unused, so grid row
            ' i-1 maps to g_field(i).
            ReDim g_field(g_rownumber(g_currentpage))
            For i = 1 To g_rownumber(g_currentpage)
                g_field(i) = grdData.Item(0, i - 1).Value
            Next
        ElseIf g_fieldorrecord = 1 Then '列データ
            ReDim g_field(g_colnumber(g_currentpage))
            For i = 1 To g_colnumber(g_currentpage)
                g_field(i) = grdData.Item(0, i - 1).Value
            Next
        ElseIf g_fieldorrecord = 2 Then '項目名
            ' Item names sit in column 0 of g_resgraphdata and legend names in row 0; calling the
            ' graph form's Resize handler redraws it with the new names.
            For i = 1 To g_resgraphrow
                g_resgraphdata(i, 0) = grdData.Item(0, i - 1).Value
            Next
            g_frmResultGraph.frmResultGraph_Resize(g_frmResultGraph, New System.EventArgs())
        ElseIf g_fieldorrecord = 3 Then 'データ・凡例名
            For i = 1 To g_resgraphcol
                g_resgraphdata(0, i) = grdData.Item(0, i - 1).Value
            Next
            g_frmResultGraph.frmResultGraph_Resize(g_frmResultGraph, New System.EventArgs())
        End If
        Me.Close()
        Exit Sub
err_Renamed:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)

    End Sub
    Private Sub frmField_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        ' The title comes from g_string(0), and g_answer is reset so that only OK reports 1.
        Me.Text = g_string(0)
        g_answer = 0
        If g_fieldorrecord = 0 Then '行データ
            ' Only row-name mode enables these three controls; the other modes disable just
            ' chkOrg.
            chkOrg.Enabled = True
            lblRepN.Enabled = True
            txtAdd.Enabled = True
            grdData.RowCount = g_rownumber(g_currentpage)
            grdData.Columns(0).HeaderCell.Value = "行名"
            For i = 1 To g_rownumber(g_currentpage)
                grdData.Rows(i - 1).HeaderCell.Value = Format(i, "")
            Next
            ' orgdata is zero-based while g_grid is one-based: g_grid(page, i, 0) holds the name
            ' of row i and g_grid(page, 0, i) the name of column i.
            ReDim orgdata(g_rownumber(g_currentpage) - 1)
            For i = 1 To g_rownumber(g_currentpage)
                grdData(0, i - 1).Value = g_grid(g_currentpage, i, 0)
                orgdata(i - 1) = g_grid(g_currentpage, i, 0)
            Next
            txtName.Text = ""
        ElseIf g_fieldorrecord = 1 Then '列データ
            chkOrg.Enabled = False
            grdData.RowCount = g_colnumber(g_currentpage)
            grdData.Columns(0).HeaderCell.Value = "列名"
            For i = 1 To g_colnumber(g_currentpage)
                grdData.Rows(i - 1).HeaderCell.Value = Format(i, "")
            Next
            For i = 1 To g_colnumber(g_currentpage)
                grdData(0, i - 1).Value = g_grid(g_currentpage, 0, i)
            Next
            ' Prefills the numbering prefix for column names only.
            txtName.Text = "var"
        ElseIf g_fieldorrecord = 2 Then '項目名
            chkOrg.Enabled = False
            grdData.RowCount = g_resgraphrow
            grdData.Columns(0).HeaderCell.Value = "項目名"
            For i = 1 To g_resgraphrow
                grdData.Rows(i - 1).HeaderCell.Value = Format(i, "")
            Next
            For i = 1 To g_resgraphrow
                grdData(0, i - 1).Value = g_resgraphdata(i, 0)
            Next
            txtName.Text = ""
        ElseIf g_fieldorrecord = 3 Then 'データ・凡例名
            chkOrg.Enabled = False
            grdData.RowCount = g_resgraphcol
            grdData.Columns(0).HeaderCell.Value = "データ・凡例名"
            For i = 1 To g_resgraphcol
                grdData.Rows(i - 1).HeaderCell.Value = Format(i, "")
            Next
            For i = 1 To g_resgraphcol
                grdData(0, i - 1).Value = g_resgraphdata(0, i)
            Next
            txtName.Text = ""
        End If
        ' Widens the row headers and puts the current cell on the first row.
        grdData.RowHeadersWidth = 72
        grdData.CurrentCell = grdData.Item(0, 0)
    End Sub


    Private Sub frmField_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Drops the global reference so it no longer points at the closed form.
        g_frmField = Nothing
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        On Error GoTo err_Renamed

        Dim STRBuf As String
        Dim BgRow, EdRow, x, y As Integer
        Dim XX, YY, L As String
        Dim MaxRow, MaxCol As Integer

        '範囲選択されていなければキャンセル
        MaxRow = grdData.SelectedCells.Count - 1
        If MaxRow < 0 Then
            g_message = "出力範囲を指定して下さい。"
            GoTo Err_cmdCopy
        End If
        '選択範囲
        BgRow = smaller(grdData.SelectedCells(MaxRow).RowIndex, grdData.SelectedCells.Item(0).RowIndex)
        ' The row range runs between the first and last entries of SelectedCells, passed through
        ' smaller and larger, so the direction of the selection does not matter.
        EdRow = larger(grdData.SelectedCells(0).RowIndex, grdData.SelectedCells(MaxRow).RowIndex)
        ' MaxCol stays 0, so only column 0 is copied and each row becomes one CR LF line. Example:
        ' rows holding a, b, c give "a CR LF b CR LF c CR LF".
        MaxCol = 0
        MaxRow = 0
        STRBuf = ""
        For y = BgRow To EdRow
            XX = ""
            For x = 0 To MaxCol
                YY = grdData.Item(x, y).Value
                If x = 0 Then
                    XX = YY
                Else
                    XX = XX & Chr(9) & YY
                End If
            Next
            STRBuf = STRBuf & XX & Chr(13) & Chr(10)
        Next
        L = STRBuf
        ' On success, execution falls into the err_Renamed block, which restores the current cell
        ' and focus; runtime errors take the same path.
        Clipboard.SetDataObject(L)

err_Renamed:
        grdData.CurrentCell = grdData.Item(0, BgRow)
        grdData.Focus()
        Exit Sub
Err_cmdCopy:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        Dim i, MaxRow As Integer
        Dim L, Q As String
        Dim BgRow, EdRow As Integer
        On Error GoTo err_Renamed

        '範囲選択されていなければキャンセル
        MaxRow = grdData.SelectedCells.Count - 1
        If MaxRow < 0 Then
            g_message = "出力範囲を指定して下さい。"
            GoTo Err_cmdPaste
        End If
        BgRow = smaller(grdData.SelectedCells(MaxRow).RowIndex, grdData.SelectedCells.Item(0).RowIndex)
        EdRow = 0

        '行番号の読み込み
        L = Clipboard.GetText()
        ' Removes every LF so CR LF line ends become a lone CR, then drops one trailing CR.
        ' Example: "a CR LF b CR LF" becomes "a CR b CR" and then "a CR b".
        MaxRow = InStr(1, L, Chr(10))
        Do Until MaxRow <= 0
            L = SLeft(L, MaxRow - 1) & SRight(L, Len(L) - MaxRow)
            MaxRow = InStr(MaxRow, L, Chr(10))
        Loop
        Q = SRight(L, 1)
        If Q = Chr(13) Then
            L = SLeft(L, Len(L) - 1)
        End If

        '行列数を読み込む
        Dim rowsize As Integer
        'rowsize=値を貼り付ける時の行の数
        Dim colsize As Integer
        'Colsize=値を貼り付ける時の列数
        Dim S As String
        S = L
        ' get_row_col reports the block's shape; a block that is both taller and wider than one
        ' cell is refused.
        get_row_col(S, rowsize, colsize)
        If colsize > 1 And rowsize > 1 Then
            MsgBox("選択行か選択列を 1 にして下さい。", MsgBoxStyle.Exclamation)
            GoTo err_Renamed
        End If
        'データを読み込み
        If rowsize = 1 Then
            ' A single clipboard row is turned vertical: each tab becomes a CR and the two sizes
            ' are swapped. Example: "x TAB y TAB z" becomes "x CR y CR z" with rowsize 3 and
            ' colsize 1.
            MaxRow = InStr(1, L, Chr(9))
            Do Until MaxRow <= 0
                L = SLeft(L, MaxRow - 1) & Chr(13) & SRight(L, Len(L) - MaxRow)
                MaxRow = InStr(MaxRow + 1, L, Chr(9))
            Loop
            rowsize = colsize
            'Rowsize=値を貼り付ける時の行の数
            colsize = 1
            'Colsize=値を貼り付ける時の列数
        End If

        '貼り付ける
        set_copydata(L, rowsize, colsize)

        ' set_copydata fills g_copydata from L; rows beyond the grid's last row are dropped.
        ' Example: BgRow 8, five values and ten rows gives EdRow 9, so only two values are pasted.
        EdRow = BgRow + rowsize - 1
        If EdRow > grdData.RowCount - 1 Then EdRow = grdData.RowCount - 1
        For i = BgRow To EdRow
            grdData.Item(0, i).Value = g_copydata(i - BgRow, 0)
        Next
' Both a finished paste and a refused shape end here, with the cursor back on the first selected
' row.
err_Renamed:
        grdData.CurrentCell = grdData.Item(0, BgRow)
        Exit Sub
Err_cmdPaste:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub grdData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdData.KeyDown
        'Delキーの押されたときを認識して,
        On Error GoTo err_Renamed
        ' Delete blanks every selected cell of column 0.
        If e.KeyCode = Keys.Delete Then
            Dim i, Y As Integer
            Dim MaxRow, MaxCol As Integer
            Dim BgRow, EdRow As Integer
            Dim BgCol, EdCol As Integer
            Dim L As String
            '範囲選択されていなければキャンセル
            MaxRow = grdData.SelectedCells.Count - 1
            If MaxRow < 0 Then
                g_message = "出力範囲を指定して下さい。"
                GoTo Err_KeyDown
            End If
            '選択範囲
            BgRow = smaller(grdData.SelectedCells(MaxRow).RowIndex, grdData.SelectedCells.Item(0).RowIndex)
            BgCol = 0
            EdRow = larger(grdData.SelectedCells(0).RowIndex, grdData.SelectedCells(MaxRow).RowIndex)
            EdCol = 0
            ' g_togmode is 0 while the cells are blanked and 1 again afterward.
            g_togmode = 0
            For i = 0 To MaxRow
                grdData.SelectedCells(i).Value = ""
            Next
            g_togmode = 1
            grdData.CurrentCell = grdData.Item(BgCol, BgRow)
        End If
' Keys other than Delete, and runtime errors, leave without a message.
err_Renamed:
        Exit Sub
Err_KeyDown:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMod.Click
        Dim i, x As Integer
        Dim kkk As Object

        On Error GoTo err_Renamed

        ' Generic message shown when a runtime error jumps to the handler.
        g_message = "処理できません。"
        If txtMod.Text = "" Then
            g_message = "Modデータを入力して下さい。"
            GoTo err_Renamed
        End If
        ' Column-name mode is refused; every other mode walks g_rownumber rows of the current
        ' page.
        If g_fieldorrecord = 1 Then
            g_message = "列名に対してこの機能は利用できません。"
            GoTo err_Renamed
        End If
        x = Val(txtMod.Text)
        For i = 0 To g_rownumber(g_currentpage) - 1
            kkk = Me.grdData.Item(0, i).Value
            ' Only non-empty numeric cells are touched: values that are not multiples of x are
            ' blanked, and multiples are kept or, with chkOrg checked, replaced by orgdata(i).
            ' Example: x = 3 keeps "6" and blanks "7", while "row1" is left as it is.
            If kkk <> "" And IsNumeric(kkk) Then
                If Val(kkk) Mod x <> 0 Then
                    Me.grdData.Item(0, i).Value = ""
                Else
                    If chkOrg.Checked = True Then Me.grdData.Item(0, i).Value = orgdata(i)
                End If
            End If
        Next i
        Exit Sub
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Integer
        Dim s As String
        On Error GoTo err_Renamed

        g_message = "先頭文字列の除去に問題があります。"
        ' Drops the first character of every cell. Example: "a12" becomes "12".
        For i = 0 To grdData.RowCount - 1
            s = grdData.Item(0, i).Value
            s = SRight(s, Len(s) - 1)
            grdData.Item(0, i).Value = s
        Next
        Exit Sub
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
