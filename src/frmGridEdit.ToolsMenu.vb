' Pastes clipboard text as new rows, opens helper forms for sorting, searching, replacing,
' checking and converting data, strips spaces, leading "#" marks or delniko results from cells,
' and previews the start of a text file. Most handlers call grdData.EndEdit first so a pending
' cell edit is committed, and most that change data call set_org before doing so. Cell values are
' kept both in grdData and in g_grid, where grid cell (col, row) matches g_grid(g_currentpage, row
' + 1, col + 1). Index 0 of each g_grid dimension lies outside that cell area and is what MTE_CDel
' and MTE_RDel edit. Each handler writes to one side and then syncs the other.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmGridEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends the clipboard block below the last existing row, starting at the current cell's
    ''' column. The user chooses whether the block's first column becomes row header text (Yes), is
    ''' pasted as ordinary data (No), or nothing is pasted (Cancel).
    ''' </summary>
    Private Sub MEA_RAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEA_RAdd.Click
        Dim crow As Integer 'クリップボードの行数
        Dim ccol As Integer 'クリップボードの列数

        On Error GoTo errhandler
        grdData.EndEdit()
        Dim txt As String 'クリップボードのデータ（改行は&gt;に変換されたもの）
        Dim text_in As String 'text 変数
        Dim datarow As Integer '選択された現在の行
        Dim datacol As Integer '選択された現在の列
        Dim i As Integer
        Dim j As Integer
        Dim a As Integer
        ' The paste starts at RowCount, the first row index past the existing data, so pasted rows
        ' are always appended rather than overwriting existing rows.
        datarow = grdData.RowCount
        datacol = grdData.CurrentCell.ColumnIndex

        g_rowcoldisp = 0
        set_org()
        g_editchange = 1

        txt = System.Windows.Forms.Clipboard.GetText()
        txt = del_dqcr(txt)

        If txt = "" Then
            g_message = "コピー元のデータがありません。"
            GoTo errhandler
        End If

        text_in = txt
        ' get_row_col2 reports the block size through crow and ccol; a return value of 1 is
        ' treated as failure and routed to the error handler.
        a = get_row_col2(text_in, crow, ccol)
        If a = 1 Then
            GoTo errhandler
        End If

        set_copydata(txt, crow, ccol) 'copydataが２次元配列に変換されてデータが入る

        g_insert = crow
        Dim wrow As Integer '終了行の数値
        Dim wcol As Integer '終了列の数値
        ' Last target row and column of the block, for example datarow = 10, crow = 3 gives rows
        ' 10 to 12, and datacol = 2, ccol = 4 gives wcol = 5.
        wrow = datarow + crow - 1
        wcol = datacol + ccol - 1

        Dim I_Q As Integer
        I_Q = MsgBox("最初の列を行名として貼り付けますか？", MsgBoxStyle.YesNoCancel)

        If I_Q = MsgBoxResult.Yes Then

            ' New rows are added before any header or cell is written, because the loops index
            ' rows from datarow up to wrow.
            r_add(g_insert)

            For i = datarow To wrow
                ' Column 0 of each copied row becomes that row's header text, so it is not written
                ' into any cell.
                grdData.Rows(i).HeaderCell.Value = g_copydata(i - datarow, 0)
            Next i

            grdData.CurrentCell = grdData.Item(0, datarow - 1)

            ' Because the header column is consumed, the data shifts one column left and the last
            ' grid column used is wcol - 1, so wcol columns are needed; with datacol = 2, ccol = 4
            ' and 4 existing columns, one column is added.
            If wcol > grdData.ColumnCount Then
                c_add(wcol - grdData.ColumnCount)
            End If

            g_togmode = 0

            For i = 0 To crow - 1
                For j = 1 To ccol - 1
                    If i + datarow <= wrow And j + datacol <= wcol Then
                        ' j starts at 1 to skip the header column; g_grid uses the +1 row offset
                        ' and a column j + datacol that matches grid column j + datacol - 1 under
                        ' the same +1 mapping.
                        g_grid(g_currentpage, i + datarow + 1, j + datacol) = g_copydata(i, j)
                        grdData.Item(j + datacol - 1, i + datarow).Value = g_copydata(i, j)
                    End If
                Next j
            Next i
            g_togmode = 1

        ElseIf I_Q = MsgBoxResult.No Then

            r_add(g_insert)

            grdData.CurrentCell = grdData.Item(0, datarow - 1)

            ' Here every copied column is written, so the last grid column is wcol and wcol + 1
            ' columns are needed; with wcol = 5 and 4 existing columns, two are added.
            If wcol > grdData.ColumnCount - 1 Then
                c_add(wcol - grdData.ColumnCount + 1)
            End If

            g_togmode = 0

            For i = 0 To crow - 1
                For j = 0 To ccol - 1
                    If i + datarow <= wrow And j + datacol <= wcol Then
                        ' Both stores get the same value, with g_grid indices one higher than the
                        ' grid's in each dimension.
                        g_grid(g_currentpage, i + datarow + 1, j + datacol + 1) = g_copydata(i, j)
                        grdData.Item(j + datacol, i + datarow).Value = g_copydata(i, j)
                    End If
                Next j
            Next i
            g_togmode = 1

        Else
            ' Cancel leaves the grid untouched, though set_org and g_editchange = 1 have already
            ' run.
            g_rowcoldisp = 1
            Exit Sub
        End If

        '書式設定の変更
        set_edsize(0)

        g_rowcoldisp = 1
        ' Selects the first pasted cell and shows its 1-based position and the page number out of
        ' g_pagenumber in the status bar.
        grdData.CurrentCell = grdData.Item(datacol, datarow)
        StatusBarPanel1.Text = Format(g_currentpage + 1, "") & "/" & Format(g_pagenumber, "") & "  (" & Format(grdData.CurrentCell.RowIndex + 1, "") & "," & Format(grdData.CurrentCell.ColumnIndex + 1, "") & ")"
        txtCellData.Text = grdData.CurrentCell.Value
        g_rowcoldisp = 1
        grdData.Focus()
        Exit Sub
' Restores g_rowcoldisp on the failure path too, so the flag is not left at 0 after an error.
errhandler:
        g_rowcoldisp = 1
        grdData.Focus()
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        txtCellData.Text = ""
    End Sub
#Region "Main Menu Click Event"
    ''' <summary>
    ''' Sheet sorting and column sorting share the g_frmVSort slot; g_pagesort = 1 selects sheet
    ''' mode and the title is set on the new instance.
    ''' </summary>
    Private Sub MTS_Sheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTS_Sheet.Click
        grdData.EndEdit()
        set_org()
        If Not IsNothing(g_frmVSort) Then
            g_frmVSort.Dispose()
        End If
        g_pagesort = 1
        g_frmVSort = New frmVSort
        g_frmVSort.lblTitle.Text = "シート並び替え"
    End Sub

    ''' <summary>
    ''' Any existing sort form is disposed so only one instance is held in g_frmSort.
    ''' </summary>
    Private Sub MTS_RData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTS_RData.Click
        grdData.EndEdit()
        set_org()
        If Not IsNothing(g_frmSort) Then
            g_frmSort.Dispose()
        End If

        g_frmSort = New frmSort

    End Sub

    Private Sub MTS_CData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTS_CData.Click
        grdData.EndEdit()
        set_org()
        If Not IsNothing(g_frmVSort) Then
            g_frmVSort.Dispose()
        End If
        ' g_pagesort = 0 puts the shared frmVSort into column mode, as opposed to 1 in
        ' MTS_Sheet_Click.
        g_pagesort = 0
        g_frmVSort = New frmVSort
        g_frmVSort.lblTitle.Text = "列並び替え"
    End Sub
    Private Sub MT_DataCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MT_DataCheck.Click
        If Not IsNothing(g_frmDataCheck) Then
            g_frmDataCheck.Dispose()
        End If

        g_frmDataCheck = New frmDataCheck
    End Sub
    ''' <summary>
    ''' Shows a preview of a chosen text file: at most the first 21 lines are read, each given a
    ''' CRLF, and the text and file name are handed to a new frmResultText through g_restextdata and
    ''' g_restextcaption.
    ''' </summary>
    Private Sub MF_Confirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MF_Confirm.Click
        '解析結果ファイルを表示させる

        On Error GoTo errhandler
        g_message = "ファイルの読み込みに問題があります。"

        grdData.EndEdit()
        ' InitData runs before the dialog, so it takes effect even when the user cancels.
        InitData()
        Dim temp As String
        With OpenFileDialog1
            .Filter = "テキストファイル(*.txt)|*.txt|csv ファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                temp = .FileName
            Else
                Exit Sub
            End If
        End With
        Dim tname As String 'FileName
        ' Keeps only the part after the last backslash; with no backslash InStrRev gives 0 and the
        ' whole path is kept, and a path ending in a backslash gives an empty name.
        tname = SRight(temp, Len(temp) - InStrRev(temp, "\"))
        Dim alltext As String
        Dim text_in As String
        Dim i As Integer
        If tname <> "" Then
            FileOpen(1, temp, OpenMode.Input)
            While Not EOF(1)
                text_in = LineInput(1)
                text_in = text_in & vbCrLf
                alltext = alltext & text_in
                i = i + 1
                If i > 20 Then Exit While
            End While
            FileClose(1)

            g_restextdata = alltext
            g_restextcaption = tname
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText
        Else
            g_message = "ファイル名が正しくありません。"
            GoTo errhandler
        End If
        Exit Sub
errhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub MTS_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTS_Search.Click
        grdData.EndEdit()
        If Not IsNothing(g_frmSearch) Then
            g_frmSearch.Dispose()
        End If

        g_frmSearch = New frmSearch
    End Sub

    Private Sub MTS_Replace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTS_Replace.Click
        grdData.EndEdit()
        set_org()
        If Not IsNothing(g_frmReplace) Then
            g_frmReplace.Dispose()
        End If
        g_frmReplace = New frmReplace
    End Sub

    Private Sub MTE_Code_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTE_Code.Click
        With OpenFileDialog1
            .Filter = "テキストファイル(*.txt)|*.txt|csv ファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim selectfn As String
                selectfn = .FileName
                Dim i_q As Integer
                i_q = MsgBox("選択されたファイルを utf-8 のコードに変換します。", MsgBoxStyle.OkCancel)
                ' A return value of 1 is MsgBoxResult.Ok; Cancel skips the conversion.
                If i_q = 1 Then
                    sjis_utf(selectfn)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies DelSpace and then DelSpacezen to every cell in the bounding box of the selection,
    ''' then calls from_gridcontrol after the grid cells have changed.
    ''' </summary>
    Private Sub MTE_SpDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTE_SpDel.Click
        Dim i As Integer, j As Integer
        Dim k As Integer, l As Integer, m As Integer, n As Integer
        Dim working As String
        On Error GoTo errhandler
        g_message = "空白をすべて消去することはできませんでした。"

        'DataGridView の空白を除去する。
        grdData.EndEdit()
        g_rowcoldisp = 0
        g_togmode = 0
        set_org()

        ' At least two selected cells are required; a single cell or none falls to the error
        ' message asking for a range.
        If g_frmGridEdit.grdData.SelectedCells.Count - 1 > 0 Then
            If g_frmGridEdit.grdData.AreAllCellsSelected(False) Then
                m = 0
                ' With the whole grid selected, the range comes from the page's stored row and
                ' column counts rather than from the selection.
                n = g_rownumber(g_currentpage) - 1
                l = 0
                k = g_colnumber(g_currentpage) - 1
            Else
                Dim i0 As Integer
                Dim i1 As Integer
                Dim j0 As Integer
                Dim j1 As Integer
                ' The first and last entries of SelectedCells are treated as opposite corners, and
                ' smaller/larger order them; any unselected cells inside that box are processed as
                ' well.
                i0 = g_frmGridEdit.grdData.SelectedCells.Item(g_frmGridEdit.grdData.SelectedCells.Count - 1).RowIndex
                i1 = g_frmGridEdit.grdData.SelectedCells.Item(0).RowIndex
                j0 = g_frmGridEdit.grdData.SelectedCells.Item(g_frmGridEdit.grdData.SelectedCells.Count - 1).ColumnIndex
                j1 = g_frmGridEdit.grdData.SelectedCells.Item(0).ColumnIndex
                m = CInt(smaller(i0, i1))
                n = CInt(larger(i0, i1))
                l = CInt(smaller(j0, j1))
                k = CInt(larger(j0, j1))
            End If
            '空白を除去する。
            For i = m To n
                For j = l To k
                    working = CStr(grdData.Item(j, i).Value)
                    working = DelSpace(working)
                    working = DelSpacezen(working)
                    grdData.Item(j, i).Value = working
                Next j
            Next i
            from_gridcontrol()
        Else
            g_message = "複数の空白除去範囲を指定して下さい（連続領域）。"
            GoTo errhandler
        End If
        g_rowcoldisp = 1
        g_togmode = 1
        grdData.CurrentCell = grdData.Item(l, m)
        Exit Sub
errhandler:
        g_rowcoldisp = 1
        g_togmode = 1
        ' If the failure happened before l and m were set, they are still 0 and the first cell is
        ' selected.
        grdData.CurrentCell = grdData.Item(l, m)
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub MTO_VSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTO_VSelect.Click
        grdData.EndEdit()
        If Not IsNothing(g_frmVSelect) Then
            g_frmVSelect.Dispose()
        End If
        g_frmVSelect = New frmVSelect
    End Sub
    Private Sub MTO_DExtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTO_DExtract.Click
        grdData.EndEdit()
        If Not IsNothing(g_frmDExtract) Then
            g_frmDExtract.Dispose()
        End If
        g_frmDExtract = New frmDExtract
    End Sub
    Private Sub MTT_Standard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTT_Standard.Click
        If Not IsNothing(g_frmSt_Standard) Then
            g_frmSt_Standard.Dispose()
        End If
        g_frmSt_Standard = New frmSt_Standard
    End Sub
    Private Sub MTT_StrtoNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTT_StrtoNo.Click
        If Not IsNothing(g_frmStrtoNo) Then
            g_frmStrtoNo.Dispose()
        End If
        g_frmStrtoNo = New frmStrtoNo
    End Sub
    Private Sub MTT_QtoC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTT_QtoC.Click
        If Not IsNothing(g_frmSt_QtoC) Then
            g_frmSt_QtoC.Dispose()
        End If
        g_frmSt_QtoC = New frmSt_QtoC
    End Sub

    Private Sub MTT_Trans01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTT_Trans01.Click
        grdData.EndEdit()
        If Not IsNothing(g_frmTrans01) Then
            g_frmTrans01.Dispose()
        End If
        g_frmTrans01 = New frmTrans01

    End Sub
    Private Sub MT_Missing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MT_Missing.Click
        grdData.EndEdit()
        set_org()
        If Not IsNothing(g_frmMissing) Then
            g_frmMissing.Dispose()
        End If
        g_frmMissing = New frmMissing

    End Sub

    Private Sub MTS_AReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTS_AReplace.Click

        grdData.EndEdit()
        set_org()
        If Not IsNothing(g_frmAReplace) Then
            g_frmAReplace.Dispose()
        End If
        g_frmAReplace = New frmAReplace

    End Sub

    ''' <summary>
    ''' For each column slot of g_grid row 0, from index 0 through g_colnumber, a value starting
    ''' with "#" loses that character and its leading spaces, for example "# Age" becomes "Age";
    ''' to_gridcontrol then redisplays the grid from g_grid.
    ''' </summary>
    Private Sub MTE_CDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTE_CDel.Click
        Dim i As Integer
        Dim j As String
        On Error GoTo errhandler
        g_message = "変換に問題があります。"

        grdData.EndEdit()
        set_org()
        For i = 0 To g_colnumber(g_currentpage)
            j = CStr(g_grid(g_currentpage, 0, i))
            If SLeft(j, 1) = "#" Then
                j = SRight(j, Len(j) - 1)
                j = deltopspace(j)  'True 半角 と　全角スペースを除去
                g_grid(g_currentpage, 0, i) = j
            End If
        Next i
        to_gridcontrol()
        Exit Sub
errhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Same as MTE_CDel_Click but over g_grid column 0 for rows 1 through g_rownumber.
    ''' </summary>
    Private Sub MTE_RDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MTE_RDel.Click
        Dim i As Integer
        Dim j As String
        On Error GoTo errhandler
        g_message = "変換に問題があります。"

        grdData.EndEdit()
        set_org()
        For i = 1 To g_rownumber(g_currentpage)
            j = CStr(g_grid(g_currentpage, i, 0))
            If SLeft(j, 1) = "#" Then
                j = SRight(j, Len(j) - 1)
                j = deltopspace(j)  'True 半角 と　全角スペースを除去
                g_grid(g_currentpage, i, 0) = j
            End If
        Next i
        to_gridcontrol()
        Exit Sub
errhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
#End Region
    Private Sub txtNote_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNote.TextChanged
        ' Stores the note for the current page on every keystroke, so g_pagecomment stays in step
        ' with the text box without a separate save step.
        g_pagecomment(g_currentpage, 1) = txtNote.Text
    End Sub

    ''' <summary>
    ''' Runs delniko over every value in the selection's bounding box in g_grid, then copies the
    ''' results back into grdData.
    ''' </summary>
    Private Sub M_E_Delniko_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Delniko.Click
        Dim i As Integer, j As Integer
        Dim m As Integer, n As Integer
        Dim working As String
        On Error GoTo errhandler
        g_message = "@番号の除去に問題があります。"

        ' n is the index of the last selected cell; -1 means nothing is selected.
        n = grdData.SelectedCells.Count - 1
        If n < 0 Then
            g_message = "範囲を指定して下さい。"
            GoTo errhandler
        End If
        Dim ts0, ts1, ts2, ts3 As Integer
        ts0 = grdData.SelectedCells.Item(0).RowIndex
        ts1 = grdData.SelectedCells.Item(n).RowIndex
        ts2 = grdData.SelectedCells.Item(0).ColumnIndex
        ts3 = grdData.SelectedCells.Item(n).ColumnIndex

        ' The first and last selected cells can be in either order, for example a selection
        ' dragged upward gives rows 7 and 3, so the bounds are swapped into ascending order.
        If ts0 > ts1 Then
            m = ts0
            ts0 = ts1
            ts1 = m
        End If
        If ts2 > ts3 Then
            m = ts2
            ts2 = ts3
            ts3 = m
        End If

        'g_grid() を修正
        set_org()

        g_editchange = 1

        For j = ts2 To ts3
            For i = ts0 To ts1
                ' The +1 offsets map grid cell (j, i) to its g_grid entry.
                working = CStr(g_grid(g_currentpage, i + 1, j + 1))
                g_grid(g_currentpage, i + 1, j + 1) = delniko(working)
            Next i
        Next j

        'grid contro の再表示
        For j = ts2 To ts3  '列
            For i = ts0 To ts1  '行
                ' The grid is refreshed only for the changed box, read back from g_grid so both
                ' stores match.
                grdData.Item(j, i).Value = g_grid(g_currentpage, i + 1, j + 1)
            Next i
        Next j
        Exit Sub
errhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
