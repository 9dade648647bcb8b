' Loads, saves and restructures the grid data behind this editing form: the File menu handlers for
' new, open, save and exit, and the Edit handlers that insert or delete columns. All of them work
' on shared state. g_grid(page, row, col) holds every page's cells, with row 0 and column 0 as
' headers; g_rownumber, g_colnumber, g_pagecomment and g_currentpage describe the pages, and
' g_editchange marks unsaved edits. Each handler first calls grdData.EndEdit so a pending cell
' edit is committed before that state is read. The open and CSV-check paths share file number 1
' and the separator held in sep.
Option Compare Text

Partial Friend Class frmGridEdit
    Inherits System.Windows.Forms.Form


    ' 列の挿入

    Public Sub M_I_CInsert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_I_CInsert.Click
        On Error GoTo L0

        grdData.EndEdit()

        ' g_rowcoldisp and g_togmode are held at 0 while the structure changes and set back to 1
        ' on every exit path, including the error label.
        g_rowcoldisp = 0
        g_togmode = 0

        Dim eRow, sRow, selsize As Integer

        selsize = grdData.SelectedCells.Count - 1

        ' With no cell selected, SelectedCells.Count - 1 is -1, so the method only shows a
        ' message.
        If selsize >= 0 Then
            sRow = smaller(grdData.SelectedCells.Item(selsize).ColumnIndex, grdData.SelectedCells.Item(0).ColumnIndex)
            eRow = larger(grdData.SelectedCells.Item(0).ColumnIndex, grdData.SelectedCells.Item(selsize).ColumnIndex)
            ' A single selected column opens frmInsert to ask for a count, and g_answer = 0
            ' abandons the insert. A wider selection inserts as many columns as it spans:
            ' selecting columns 2 to 4 gives g_insert = 3 and c_insert(2, 3).
            If sRow = eRow Then
                g_string(0) = "列挿入"
                g_string(1) = "挿入列数"
                g_frmInsert = New frmInsert()

                If g_answer = 0 Then
                    g_rowcoldisp = 1
                    g_togmode = 1
                    Return
                End If
                g_answer = 1
                eRow = sRow + g_insert - 1
                If g_insert <= 0 Then
                    g_rowcoldisp = 1
                    g_togmode = 1
                    Return
                End If
            Else
                g_insert = eRow - sRow + 1
            End If

            set_org()

            If g_insert > 0 Then
                g_editchange = 1
                c_insert(sRow, g_insert)
                set_edsize(0)
            End If

            g_rowcoldisp = 1
            g_togmode = 1
            g_editchange = 1
            ' Moves to the first inserted column in row 0, then refreshes the status bar as
            ' "page/pages  (row,col)" with 1-based numbers.
            grdData.CurrentCell = grdData.Item(sRow, 0)

            StatusBarPanel1.Text = Format(g_currentpage + 1) & "/" & Format(g_pagenumber) & _
                "  (" & Format(grdData.CurrentCell.RowIndex + 1) & "," & Format(grdData.CurrentCell.ColumnIndex + 1) & ")"
            txtCellData.Text = grdData.CurrentCell.Value
        Else
            g_message = "出力範囲を指定して下さい。"
            GoTo L1
        End If

        Exit Sub
' The error path resets the flags and falls back to cell (0,0), so the form stays usable after a
' failure.
L0:
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        grdData.CurrentCell = grdData.Item(0, 0)
        StatusBarPanel1.Text = Format(g_currentpage + 1) & "/" & Format(g_pagenumber) & _
        "  (" & Format(grdData.CurrentCell.RowIndex + 1) & "," & Format(grdData.CurrentCell.ColumnIndex + 1) & ")"
        txtCellData.Text = grdData.CurrentCell.Value
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ' 列の削除
    Public Sub M_I_CDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_I_CDelete.Click
        On Error GoTo L0

        grdData.EndEdit()

        g_rowcoldisp = 0
        g_togmode = 0

        Dim selsize, eRow, sRow, sinsert, snewcol As Integer

        selsize = grdData.SelectedCells.Count - 1

        If selsize >= 0 Then

            sRow = smaller(grdData.SelectedCells.Item(selsize).ColumnIndex, grdData.SelectedCells.Item(0).ColumnIndex)
            eRow = larger(grdData.SelectedCells.Item(0).ColumnIndex, grdData.SelectedCells.Item(selsize).ColumnIndex)
            sinsert = eRow - sRow + 1

            snewcol = g_colnumber(g_currentpage) - sinsert
            ' Refuses to delete every column on the page. After that message there is no Exit Sub,
            ' so control runs on into L0, which restores the flags and selects cell (0,0).
            If snewcol = 0 Then
                MsgBox("すべての列は削除できません。", MsgBoxStyle.Exclamation)
            Else
                set_org()

                If sinsert > 0 Then
                    g_editchange = 1
                    c_delete(sRow, sinsert)
                    set_edsize(0)
                End If

                g_rowcoldisp = 1
                g_togmode = 1
                g_editchange = 1

                ' Selects the column just left of the deleted span, or column 0 when the span
                ' started at the left edge.
                If sRow > 0 Then
                    grdData.CurrentCell = grdData.Item(sRow - 1, 0)
                Else
                    grdData.CurrentCell = grdData.Item(sRow, 0)
                End If
                StatusBarPanel1.Text = Format(g_currentpage + 1) & "/" & Format(g_pagenumber) & _
                "  (" & Format(grdData.CurrentCell.RowIndex + 1) & "," & Format(grdData.CurrentCell.ColumnIndex + 1) & ")"
                txtCellData.Text = grdData.CurrentCell.Value
                Exit Sub
            End If
        Else
            g_message = "出力範囲を指定して下さい。"
            GoTo L1
        End If

L0:
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        grdData.CurrentCell = grdData.Item(0, 0)
        StatusBarPanel1.Text = Format(g_currentpage + 1) & "/" & Format(g_pagenumber) & _
             "  (" & Format(grdData.CurrentCell.RowIndex + 1) & "," & Format(grdData.CurrentCell.ColumnIndex + 1) & ")"
        txtCellData.Text = grdData.CurrentCell.Value
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Writes the data to a file chosen by the user. A .txt file gets every page in the native
    ''' format; a file ending in "csv" (compared case-insensitively) gets only the current page.
    ''' </summary>
    Public Sub M_F_Save_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_Save.Click
        Dim READONLY_nowrite As Integer

        On Error GoTo L0

        grdData.EndEdit()

        ' set_maxrowcol returning 1 blocks the save, and g_message is shown instead.
        READONLY_nowrite = set_maxrowcol()
        If READONLY_nowrite = 1 Then
            MsgBox(g_message, MsgBoxStyle.Exclamation)
            GoTo L1

        End If
        SaveFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|csv ファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            g_selfilename = SaveFileDialog1.FileName
        Else
            ' Cancelling the dialog returns directly, skipping the final reselection of cell
            ' (0,0).
            Return
        End If

        Dim csvopt, i, j, k As Integer
        Dim st As String

        If UCase(SRight(g_selfilename, 3)) = "CSV" Then
            csvopt = 1

            READONLY_nowrite = MsgBox("csv ファイルには現在ページだけが出力されます。", _
             MsgBoxStyle.OkCancel)
            If READONLY_nowrite = MsgBoxResult.Cancel Then
                GoTo L1
            End If

            ' Yes keeps the row-name column 0 in the CSV output (g_fcol = 0); No starts each line
            ' at column 1.
            READONLY_nowrite = MsgBox("今の行名をそのまま残しますか？", MsgBoxStyle.YesNo)
            If READONLY_nowrite = MsgBoxResult.Yes Then
                g_fcol = 0
            ElseIf READONLY_nowrite = MsgBoxResult.No Then
                g_fcol = 1
            Else
                GoTo L1
            End If
        Else
            csvopt = 0
        End If

        If g_selfilename <> "" Then

            ' Keeps only the text after the last backslash for the title: "C:\d\a.txt" has its
            ' last "\" at position 5, so the last 10 - 5 characters give "a.txt".
            g_fname = SRight(g_selfilename, Len(g_selfilename) - InStrRev(g_selfilename, "\"))
            FileOpen(1, g_selfilename, OpenMode.Output)


            ' Native layout: a line "pages,maxrow,maxcol", then for each page a line "rows,cols"
            ' followed by rows+1 lines of cols+1 fields, then two comment lines per page. A 2-row,
            ' 3-column page writes "2,3" and three lines of four fields. Commas and quotes inside
            ' cells become <\c> and <\q> so the loader's Input splits fields correctly.
            If csvopt = 0 Then
                PrintLine(1, Format(g_pagenumber) + "," + Format(g_maxrownumber) + "," & _
                    Format(g_maxcolnumber))
                For i = 0 To g_pagenumber - 1
                    PrintLine(1, Format(g_rownumber(i)) + "," + Format(g_colnumber(i)))
                    For j = 0 To g_rownumber(i)
                        For k = 0 To g_colnumber(i)
                            st = g_grid(i, j, k)
                            st = change_string(st, ",", "<\c>")
                            st = change_string(st, """", "<\q>")
                            If k = g_colnumber(i) Then
                                PrintLine(1, st)
                            Else
                                Print(1, st & ",")
                            End If
                        Next k
                    Next j
                Next i
                For i = 0 To g_pagenumber - 1
                    PrintLine(1, g_pagecomment(i, 0))
                    PrintLine(1, g_pagecomment(i, 1))
                Next i

            Else
                i = g_currentpage
                For j = 0 To g_rownumber(i)
                    For k = g_fcol To g_colnumber(i)
                        st = g_grid(i, j, k)
                        st = change_string(st, ",", "<\c>")
                        st = change_string(st, """", "<\q>")
                        If k = g_colnumber(i) Then
                            PrintLine(1, st)
                        Else
                            Print(1, st & ",")
                        End If
                    Next k
                Next j
            End If
            FileClose(1)
            g_editchange = 0
            Text = "データ編集 " & g_fname
        End If
        GoTo L1
' Any write error lands here; the file is closed before the message so number 1 is free for the
' next open.
L0:
        FileClose(1)
        MsgBox(g_selfilename & "に書き込めません", MsgBoxStyle.Exclamation)
L1:
        grdData.CurrentCell = grdData.Item(0, 0)
    End Sub

    ''' <summary>
    ''' Commits any pending edit and disposes the form, without asking about unsaved changes.
    ''' </summary>
    Public Sub M_F_eXit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_eXit.Click

        grdData.EndEdit()
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Starts new data. Unsaved edits can first be saved through the Save As handler, and Cancel
    ''' aborts. frmNewData is then constructed, and the file name and title are cleared.
    ''' </summary>
    Public Sub M_F_New_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_New.Click
        On Error GoTo L0

        commandok = 0

        grdData.EndEdit()

        Dim answer As Integer

        If g_editchange = 1 Then
            answer = MsgBox("編集中のグリッドデータを保存しますか？", MsgBoxStyle.YesNoCancel)
            If answer = MsgBoxResult.Yes Then
                M_F_ASave_Click(M_F_ASave, New System.EventArgs())
            ElseIf answer = MsgBoxResult.Cancel Then
                Return
            End If
        End If

        g_frmNewData = New frmNewData()

        Text = "データ編集 New Data"
        g_selfilename = ""
        g_fname = ""

        set_org()

        grdData.CurrentCell = grdData.Item(0, 0)

        Exit Sub
' Errors end the handler silently.
L0:

    End Sub

    ''' <summary>
    ''' Returns st with every separator between a pair of double quotes replaced by &lt;\c&gt;, so a
    ''' later split on sep does not break quoted fields; the quotes themselves stay. For example,
    ''' x,"a,b",y becomes x,"a&lt;\c&gt;b",y.
    ''' </summary>
    Private Function del_dqsep(ByVal st As String) As String
        On Error GoTo L6

        Dim pointer, s_pointer, e_pointer, i As Integer
        Dim ch As Char
        Dim st_pointer As String

        s_pointer = 1
        st_pointer = st
        ' Each replacement lengthens the string by three characters, so the scan bound of four
        ' times the original length still reaches the closing quote.
        e_pointer = Len(st_pointer) * 4

        Do
            pointer = InStr(s_pointer, st_pointer, Chr(34))
            If pointer > 0 Then
                For i = 1 To e_pointer
                    ch = Mid(st_pointer, pointer + i, 1)
                    If ch = Chr(34) Then
                        Exit For
                    ElseIf ch = sep Then
                        st_pointer = SLeft(st_pointer, pointer + i - 1) & "<\c>" & SRight(st_pointer, Len(st_pointer) - pointer - i)
                    End If
                Next i
                ' The next quote search starts just past the closing quote, so each quoted pair is
                ' handled once.
                s_pointer = pointer + i + 1
            Else
                Exit Do
            End If
        Loop
        del_dqsep = st_pointer
        Exit Function
' On failure the input is returned unchanged and g_message records the problem.
L6:
        del_dqsep = st
        g_message = "ダブルクオーテーション間の区切り記号の除去に問題があります。(del_dqsep)"
    End Function

    ''' <summary>
    ''' Measures a CSV file and sizes the current page for it, returning 0 on success and 1 on
    ''' error. The separator is read back from g_string(0) after frmQInput is constructed, with ","
    ''' passed in g_string(1).
    ''' </summary>
    Private Function chk_csvfile() As Integer

        On Error GoTo L0

        Dim i, j, k, selind, maxcol, maxrow As Integer
        Dim rline As String

        g_string(0) = "区切り記号"
        g_string(1) = ","
        g_string(2) = ""
        g_frmQInput = New frmQInput()

        sep = g_string(0)

        g_string(0) = ""

        FileOpen(1, g_selfilename, OpenMode.Input)

        maxcol = 0

        maxrow = 0
        rline = LineInput(1)
        rline = del_dqsep(rline)

        ' Counts the separators in the first line: "a,b,c" gives maxcol = 2, so columns 0 to 2
        ' exist and column 0 serves as row names.
        selind = InStr(1, rline, sep)
        Do While selind > 0
            maxcol = maxcol + 1
            selind = InStr(selind + 1, rline, sep)
        Loop
        maxcol = g_fcol + maxcol

        ' Every non-blank line after the first counts as one data row, so the first line supplies
        ' the column headers.
        Do While Not EOF(1)
            rline = LineInput(1)
            If rline <> "" Then
                maxrow = maxrow + 1
            End If
        Loop

        FileClose(1)

        set_org()

        g_rownumber(g_currentpage) = maxrow
        g_colnumber(g_currentpage) = maxcol

        g_maxrownumber = 0
        g_maxcolnumber = 0

        ' Recomputes the largest row and column counts over all pages, because the 3-D array must
        ' fit the biggest page.
        For i = 0 To g_pagenumber - 1

            If g_maxrownumber < g_rownumber(i) Then
                g_maxrownumber = g_rownumber(i)
            End If

            If g_maxcolnumber < g_colnumber(i) Then
                g_maxcolnumber = g_colnumber(i)
            End If

        Next i

        ' ReDim without Preserve empties g_grid, so the other pages are copied back from org_grid
        ' and their comments from org_pagecomment, while the current page is blanked for the CSV
        ' contents.
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)

        For i = 0 To g_pagenumber - 1

            If i <> g_currentpage Then

                For j = 0 To g_rownumber(i)
                    For k = 0 To g_colnumber(i)
                        g_grid(i, j, k) = org_grid(i, j, k)
                    Next k
                Next j

                g_pagecomment(i, 0) = org_pagecomment(i, 0)
                g_pagecomment(i, 1) = org_pagecomment(i, 1)

            Else

                For j = 0 To g_rownumber(i)
                    For k = 0 To g_colnumber(i)
                        g_grid(i, j, k) = ""
                    Next k
                Next j

                g_pagecomment(i, 0) = ""
                g_pagecomment(i, 1) = ""

            End If
        Next i

        Return 0

L0:
        FileClose(1)
        Return 1

    End Function

    ''' <summary>
    ''' Opens a file chosen by the user, after offering to save unsaved edits. A native file
    ''' replaces all pages; a CSV file fills only the current page, using the sizes found by
    ''' chk_csvfile.
    ''' </summary>
    Public Sub M_F_Open_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_Open.Click

        On Error GoTo L1

        grdData.EndEdit()

        Dim answer As Integer

        If g_editchange = 1 Then
            answer = MsgBox("編集中のグリッドデータを保存しますか？", MsgBoxStyle.YesNoCancel)
            If answer = MsgBoxResult.Yes Then
                M_F_ASave_Click(M_F_ASave, New System.EventArgs())
            ElseIf answer = MsgBoxResult.Cancel Then
                Return
            End If
        End If

        Dim i, j, k, csvopt, errcode, pointer, emptyrow As Integer
        Dim st, rline As String

        emptyrow = 0
        InitData()

        OpenFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|csv ファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            g_selfilename = OpenFileDialog1.FileName
        Else
            Return
        End If

        If UCase(SRight(g_selfilename, 3)) = "CSV" Then
            csvopt = 1

            answer = MsgBox("このページにCSVファイルを読み込みます。よろしいですか？", MsgBoxStyle.YesNo)
            If answer = MsgBoxResult.Yes Then
            Else
                Return
            End If

            g_fcol = 0

            errcode = chk_csvfile()
            If errcode = 1 Then
                Return
            End If

        Else
            csvopt = 0
        End If

        set_org()

        st = ""
        If g_selfilename <> "" Then

            g_fname = SRight(g_selfilename, Len(g_selfilename) - InStrRev(g_selfilename, "\"))
            FileOpen(1, g_selfilename, OpenMode.Input)
            grdData.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            g_newfile = 0

            If csvopt = 0 Then
                Input(1, g_pagenumber)
                Input(1, g_maxrownumber)
                Input(1, g_maxcolnumber)
                ' A row count outside 1 to 1000000 is treated as an unreadable file.
                If g_maxrownumber < 1 Or g_maxrownumber > 1000000 Then
                    GoTo L1
                End If

                ReDim g_rownumber(g_pagenumber - 1)
                ReDim g_colnumber(g_pagenumber - 1)
                ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
                ReDim g_pagecomment(g_pagenumber - 1, 1)

                For i = 0 To g_pagenumber - 1
                    Input(1, g_rownumber(i))
                    Input(1, g_colnumber(i))
                    For j = 0 To g_rownumber(i)
                        For k = 0 To g_colnumber(i)
                            Input(1, st)
                            st = change_string(st, "<\c>", ",")
                            st = change_string(st, "<\q>", """")
                            g_grid(i, j, k) = st
                        Next k
                    Next j
                Next i
                ' Reads two comment lines per page until end of file. pointer records the page
                ' where input ran out, and every later page gets empty comments.
                pointer = -1
                For i = 0 To g_pagenumber - 1
                    If Not EOF(1) Then
                        g_pagecomment(i, 0) = LineInput(1)
                    Else
                        g_pagecomment(i, 0) = ""
                        g_pagecomment(i, 1) = ""
                        pointer = i
                        Exit For
                    End If
                    If Not EOF(1) Then
                        g_pagecomment(i, 1) = LineInput(1)
                    Else
                        g_pagecomment(i, 1) = ""
                        pointer = i
                        Exit For
                    End If
                Next i
                If pointer >= 0 Then
                    For i = pointer + 1 To g_pagenumber - 1
                        g_pagecomment(i, 0) = ""
                        g_pagecomment(i, 1) = ""
                    Next i
                End If
                g_currentpage = 0
                g_editchange = 0

            Else
                For j = 0 To g_rownumber(g_currentpage)

                    ' Appending sep closes the last field, so "a,b" is read as "a,b," and yields a
                    ' then b, leaving rline empty.
                    rline = LineInput(1) & sep
                    rline = del_dqsep(rline)

                    For k = 0 To g_colnumber(g_currentpage)
                        pointer = InStr(1, rline, sep)
                        If pointer <> 0 Then
                            st = SLeft(rline, pointer - 1)
                            st = change_string(st, "<\c>", sep)
                            g_grid(g_currentpage, j, k) = st
                            rline = SRight(rline, Len(rline) - pointer)
                        Else
                            Exit For
                        End If
                    Next k

                    ' Text left over after all columns are taken is flagged in emptyrow, and a
                    ' warning about a lone quote is shown after loading.
                    If rline <> "" Then
                        emptyrow = 1
                    End If

                Next j

                g_pagecomment(g_currentpage, 0) = ""
                g_pagecomment(g_currentpage, 1) = ""

                g_editchange = 1
            End If
            FileClose(1)

            g_rowcoldisp = 0
            ' The grid shows only the data cells. Row 0 of g_grid fills the column headers, column
            ' 0 fills the row headers, and cell (0,0) fills the corner.
            grdData.ColumnCount = g_colnumber(g_currentpage)

            grdData.RowCount = g_rownumber(g_currentpage)

            For i = 0 To g_colnumber(g_currentpage) - 1
                grdData.Columns(i).Width = gridwidth
            Next i

            g_togmode = 0
            grdData.TopLeftHeaderCell.Value = g_grid(g_currentpage, 0, 0)

            For i = 0 To g_colnumber(g_currentpage) - 1
                grdData.Columns(i).HeaderCell.Value = g_grid(g_currentpage, 0, i + 1)
            Next i

            For i = 0 To g_rownumber(g_currentpage) - 1
                grdData.Rows(i).HeaderCell.Value = g_grid(g_currentpage, i + 1, 0)

                For j = 0 To g_colnumber(g_currentpage) - 1
                    grdData.Item(j, i).Value = g_grid(g_currentpage, i + 1, j + 1)
                Next j
            Next i
            g_rowcoldisp = 1
            StatusBarPanel1.Text = Format(g_currentpage + 1) & "/" & Format(g_pagenumber) & _
                "  (" & Format(grdData.CurrentCell.RowIndex + 1) & "," & Format(grdData.CurrentCell.ColumnIndex + 1) & ")"
            txtCellData.Text = grdData.CurrentCell.Value
            txtAnalysis.Text = g_pagecomment(g_currentpage, 0)
            txtNote.Text = g_pagecomment(g_currentpage, 1)
            If g_selfilename = "" Then
                Text = "データ編集 New Data"
            Else
                Text = "データ編集 " & g_fname
            End If
            g_editchange = 0
        End If
        g_analyzed = 0
        GoTo L2

L1:
        FileClose(1)
        MsgBox(g_selfilename & "を読めません", MsgBoxStyle.Exclamation)
' Both success and failure pass through here to restore g_togmode, resize the editor, select cell
' (0,0) and call set_org again.
L2:
        g_togmode = 1
        set_edsize(0)

        grdData.Focus()
        grdData.CurrentCell = grdData.Item(0, 0)
        grdData.CurrentCell.Selected = True

        set_org()

        If emptyrow = 1 Then
            g_message = "csvファイルの読み込みに問題があります。単独の""" _
             & "が含まれるのかも知れません。"
            MsgBox(g_message, MsgBoxStyle.Exclamation)
        End If

    End Sub

End Class
