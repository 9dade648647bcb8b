' Searches the text values of the current dataset for key strings and reports matches as a text
' listing, as count tables, or as a per-record 1/0 flag column. Keys are either typed into
' txtSearch, with "|" separating alternatives and "&" joining terms inside one alternative, or
' taken from the first variable's values when rdbdata3 is checked. All three command handlers
' follow the same order: read keys, call stat_makedata(100), then scan gs_data from column data_p
' onward, treating a value as a hit when find_string_asta returns a positive result for any
' alternative. In rdbdata3 mode the keys are copied out of gs_data after stat_makedata(3) and
' before stat_makedata(100), so they are taken before the data to be scanned is built. Results go
' to globals (g_frmQDAResult, g_resgrid*, g_frmResultGrid), and any previous result form is
' disposed first.
Option Compare Text

Public Class frmFreeAns
    ''' <summary>
    ''' Setting MdiParent and calling Show inside the constructor means that writing New frmFreeAns
    ''' alone opens the form inside g_frmMDIAnalysis.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()

    End Sub


    Private Sub frmFreeAns_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Docks the form at the top right of the MDI parent; for example, a 1024-wide parent and a
        ' 300-wide form give Left = 1024 - 300 - 25 = 699.
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25


    End Sub

    Private Sub frmFreeAns_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference so that it no longer points at a disposed form after this
        ' window closes.
        g_frmFreeAns = Nothing
    End Sub
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        ' Any runtime error, such as an index past an array bound, jumps to the label that shows
        ' g_message; g_message holds the generic text from the next lines unless a branch replaces
        ' it just before jumping.
        On Error GoTo cmdSearc_err
        Dim i, j, data_p, index, k2, resultd, rd1, pmax, pointer As Integer
        Dim k_op, rec1 As String

        Dim result_str As String
        Dim rtf_str As String
        Dim asta As Integer
        g_message = "文字列検索に問題があります。"
        Dim err_no, i2, jj As Integer
        Dim split_str(), search_str As String
        Dim keystr2() As String

        Dim keystr(0) As String


        'データセット
        If rdbData1.Checked Then
            ' data_p is the first variable column that gets scanned: 1 skips column 0, which
            ' serves as the group or key column, and 0 scans every variable.
            data_p = 1
        ElseIf rdbData2.Checked Then
            data_p = 0
        ElseIf rdbdata3.Checked Then
            err_no = stat_makedata(3)
            If err_no = 1 Then GoTo cmdSearc_err

            ' With chkSel checked, the keys are the selected non-empty cells in grid column
            ' gs_vardata(0)-1 of the current page, and pmax counts them.
            If chkSel.Checked Then
                ReDim keystr(gs_recnumber(0) - 1)
                pmax = 0
                For i = 0 To g_rownumber(g_currentpage) - 1
                    If CStr(g_frmGridEdit.grdData(gs_vardata(0) - 1, i).Value) <> "" Then
                        If g_frmGridEdit.grdData(gs_vardata(0) - 1, i).Selected = True Then
                            keystr(pmax) = g_frmGridEdit.grdData(gs_vardata(0) - 1, i).Value
                            pmax = pmax + 1
                        End If
                    End If
                Next
                If pmax = 0 Then
                    g_message = "指定する文字列を選択して下さい。"
                    GoTo cmdSearc_err
                End If
            Else
                ' Without chkSel, every record of the first variable becomes a key, one per row,
                ' whether it is empty or not.
                pmax = gs_recnumber(0)
                ReDim keystr(pmax - 1)
                For i = 0 To pmax - 1
                    keystr(i) = CStr(gs_data(i, 0))
                Next
            End If
            ' Shrinks keystr to exactly pmax entries, so later loops over 0 to pmax-1 see no
            ' unused slots.
            ReDim Preserve keystr(pmax - 1)
            data_p = 1
        End If

        'データ生成
        err_no = stat_makedata(100)
        If err_no = 1 Then GoTo cmdSearc_err

        ' Val turns non-numeric text into 0, so an empty or invalid txtAsta passes 0 to the search
        ' functions.
        asta = Val(txtAsta.Text)
        rtf_str = ""
        'キーの設定
        If rdbData1.Checked = True Or rdbData2.Checked = True Then

            ' Typed keys are split on "|" into keystr, and the loops below use pmax as the number
            ' of alternatives; for example, "red&apple|pear" yields two alternatives, the first
            ' with two &-terms.
            k_op = txtSearch.Text
            ReDim keystr(200)

            Call set_search(k_op, "|", pmax, keystr)
            rtf_str = txtSearch.Text
        ElseIf rdbdata3.Checked = True Then
            ' Rebuilds a display string from the column keys: keys A and B become "A|B|", and
            ' SLeft then drops the final character to give "A|B".
            For i = 0 To pmax - 1
                rtf_str = rtf_str & keystr(i) & "|"
            Next
            rtf_str = SLeft(rtf_str, Len(rtf_str) - 1)
        End If

        '群分けの設定
        ReDim split_str(1000)

        ' In group mode, collects the distinct non-empty values of column 0 in first-seen order by
        ' a linear duplicate check; split_str has room for 1001 groups, and any further group
        ' raises an error that goes to the handler.
        If rdbData1.Checked Then    '群毎
            pointer = 0
            For i = 0 To gs_recnumber(0) - 1
                If gs_data(i, 0) <> "" Then
                    If pointer = 0 Then
                        split_str(pointer) = CStr(gs_data(i, 0))
                        pointer = pointer + 1
                    Else
                        err_no = 0
                        For i2 = 0 To pointer - 1
                            If split_str(i2) = gs_data(i, 0) Then err_no = 1 : Exit For
                        Next
                        If err_no = 0 Then
                            split_str(pointer) = CStr(gs_data(i, 0))
                            pointer = pointer + 1
                        End If
                    End If
                End If
            Next
        Else
            ' Outside group mode a single pass is run; split_str(0) stays empty, but it is never
            ' compared because rd1 is forced to 1.
            pointer = 1
        End If
        ReDim Preserve split_str(pointer - 1)


        result_str = "検索文字列： " & rtf_str & CR & CR
        search_str = ""


        For i = 0 To pointer - 1
            If rdbData1.Checked = True Then
                result_str = result_str & "分類名：" & gs_varname(0) & "-" & split_str(i) & CR
            End If
            ' For each group and each variable from data_p on, every record of that variable is
            ' listed when it belongs to the group (always outside group mode) and its value
            ' matches at least one alternative.
            For j = data_p To gs_varnumber - 1
                result_str = result_str & "変数 " & gs_varname(j) & CR
                For index = 0 To gs_recnumber(j) - 1
                    If rdbData1.Checked = True Then
                        If split_str(i) = gs_data(index, 0) Then
                            rd1 = 1
                        Else
                            rd1 = 0
                        End If
                    Else
                        rd1 = 1
                    End If

                    If rd1 = 1 Then
                        err_no = 0
                        For jj = 0 To pmax - 1
                            search_str = CStr(gs_data(index, j))
                            ' keystr2 is resized on every key so that set_search fills a fresh
                            ' array with the &-terms of that one alternative and puts their count
                            ' in k2.
                            ReDim keystr2(10)
                            Call set_search(keystr(jj), "&", k2, keystr2)
                            resultd = find_string_asta(search_str, k2, keystr2, 0, asta)
                            ' The first alternative that matches stops the key loop, so a record
                            ' is listed once even if several keys match it.
                            If resultd > 0 Then
                                err_no = 1
                                Exit For
                            End If
                        Next
                        If err_no = 1 Then
                            ' Each hit line is the record name in angle brackets, passed through
                            ' lsetb with 12, then two spaces and the matched value.
                            rec1 = lsetb("<" & gs_recname1(index) & ">", 12)
                            result_str = result_str & rec1
                            result_str = result_str & "  " & search_str & CR
                        End If
                    End If
                Next
            Next
            If rdbData1.Checked = True Then result_str = result_str & CR
        Next

        ' Disposing the earlier result form first leaves at most one search result window held by
        ' g_frmQDAResult.
        If Not IsNothing(g_frmQDAResult) Then g_frmQDAResult.Dispose()
        g_frmQDAResult = New frmQDAResult
        ' Highlighting runs in the result box over the whole result text, so the header line and
        ' variable names are coloured too. Each AND term is coloured on its own, including where
        ' the full condition did not match.
        Dim frmRtb As RichTextBox = g_frmQDAResult.rtbData
        frmRtb.Text = result_str
        For index = 0 To pmax - 1
            ReDim keystr2(10)
            Call set_search(keystr(index), "&", k2, keystr2)
            For jj = 0 To k2 - 1
                i2 = find_asta(frmRtb, 0, keystr2(jj), asta)
                ' find_asta returns a negative value when nothing more is found; each new search
                ' starts one character past the last hit, so overlapping occurrences are also
                ' visited.
                Do Until i2 < 0
                    frmRtb.SelectionColor = Color.Red
                    i2 = find_asta(frmRtb, i2 + 1, keystr2(jj), asta)
                Loop
            Next
        Next

        ' Moves the caret to the start and leaves nothing selected once colouring is done.
        g_frmQDAResult.rtbData.Select(0, 0)
        ' Leaving here keeps a successful run from reaching the error message below.
        Exit Sub
cmdSearc_err:       '//////////////////////// エラー //////////////////////
        MsgBox(g_message, MsgBoxStyle.Exclamation, Nothing)
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' gs_sethidden is set to 1 before frmSt_Set is created.
        gs_sethidden = 1
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdStat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStat.Click
        On Error GoTo cmdStat_err
        Dim pi, i, j, index, k, p1, p2, data_p, asta, i2, found As Integer
        Dim result_str, search_str As String

        Dim ps, pration As Double
        Dim line_pyond() As Double
        Dim data_pation(,), pyond3(,,) As Double
        Dim pyond2(,), line_result() As Double

        Dim col_ond() As Double
        Dim c_num() As Integer
        Dim err_no As Integer
        Dim k_op, rec1, rec2 As String
        Dim pointer As Integer
        Dim keystr(0) As String
        Dim keystr2() As String
        Dim split_array() As String

        g_message = "文字列検索に問題があります。"
        'データセット
        If rdbData1.Checked Then
            data_p = 1
        ElseIf rdbData2.Checked Then
            data_p = 0
        ElseIf rdbdata3.Checked Then
            ' Key gathering matches cmdSearch, except that pi holds the key count here.
            err_no = stat_makedata(3)
            If err_no = 1 Then GoTo cmdStat_err

            If chkSel.Checked Then
                ReDim keystr(gs_recnumber(0) - 1)
                pi = 0
                For i = 0 To g_rownumber(g_currentpage) - 1
                    If CStr(g_frmGridEdit.grdData(gs_vardata(0) - 1, i).Value) <> "" Then
                        If g_frmGridEdit.grdData(gs_vardata(0) - 1, i).Selected = True Then
                            keystr(pi) = g_frmGridEdit.grdData(gs_vardata(0) - 1, i).Value
                            pi = pi + 1
                        End If
                    End If
                Next
                If pi = 0 Then
                    g_message = "指定する文字列を選択して下さい。"
                    GoTo cmdStat_err
                End If
            Else
                pi = gs_recnumber(0)
                ReDim keystr(pi - 1)
                For i = 0 To pi - 1
                    keystr(i) = CStr(gs_data(i, 0))
                Next
            End If
            ReDim Preserve keystr(pi - 1)
            data_p = 1
        End If

        'データ生成
        err_no = stat_makedata(100)
        If err_no = 1 Then GoTo cmdStat_err

        asta = Val(txtAsta.Text)
        rec1 = ""
        'キーの設定
        If rdbData1.Checked = True Or rdbData2.Checked = True Then

            k_op = txtSearch.Text
            ReDim keystr(200)

            Call set_search(k_op, "|", pi, keystr)
            rec1 = txtSearch.Text
        ElseIf rdbdata3.Checked = True Then
            For i = 0 To pi - 1
                rec1 = rec1 & keystr(i) & "|"
            Next
            rec1 = SLeft(rec1, Len(rec1) - 1)
        End If

        '群分けの設定
        ReDim split_array(1000)

        If rdbData1.Checked Then    '群毎
            pointer = 0
            For i = 0 To gs_recnumber(0) - 1
                If gs_data(i, 0) <> "" Then
                    If pointer = 0 Then
                        split_array(pointer) = gs_data(i, 0)
                        pointer = pointer + 1
                    Else
                        err_no = 0
                        For i2 = 0 To pointer - 1
                            If split_array(i2) = gs_data(i, 0) Then err_no = 1 : Exit For
                        Next
                        If err_no = 0 Then
                            split_array(pointer) = CStr(gs_data(i, 0))
                            pointer = pointer + 1
                        End If
                    End If
                End If
            Next
        Else
            pointer = 1
        End If
        ReDim Preserve split_array(pointer - 1)

        ReDim c_num(pointer - 1)
        ' Unlike cmdSearch, the distinct group names are passed to str_bubble_sort before the
        ' tables are built, with c_num sized to the group count.
        Call str_bubble_sort(pointer, split_array, c_num, 0)

        result_str = "検索文字列： " & rec1 & CR & CR
        search_str = ""


        For i = 0 To pointer - 1
            If rdbData1.Checked = True Then result_str = result_str & "分類名：" & gs_varname(0) & "-" & split_array(i) & CR
            For j = data_p To gs_varnumber - 1
                result_str = result_str & "変数 " & gs_varname(j) & CR
                For index = 0 To gs_recnumber(j) - 1
                    If rdbData1.Checked = True Then
                        If split_array(i) = gs_data(index, 0) Then
                            p1 = 1
                        Else
                            p1 = 0
                        End If
                    Else
                        p1 = 1
                    End If

                    If p1 = 1 Then
                        err_no = 0
                        For k = 0 To pi - 1
                            search_str = CStr(gs_data(index, j))
                            ReDim keystr2(10)
                            Call set_search(keystr(k), "&", p2, keystr2)
                            found = find_string_asta(search_str, p2, keystr2, 0, asta)
                            If found > 0 Then
                                err_no = 1
                                Exit For
                            End If
                        Next
                        If err_no = 1 Then
                            rec2 = lsetb("<" & gs_recname1(index) & ">", 12)
                            result_str = result_str & rec2
                            result_str = result_str & "  " & search_str & CR
                        End If
                    End If
                Next
                result_str = result_str & CR
            Next
        Next

        If rdbData1.Checked Then
            ' Group mode counts, for group i and variable j, data_pation(i,j) = records with any
            ' matching key and pyond3(k,i,j) = records that key k matches; a value matched by two
            ' keys adds 1 to data_pation and 1 to each of the two pyond3 cells.
            ReDim data_pation(pointer - 1, gs_varnumber - 1)
            ReDim line_pyond(pi - 1), pyond2(pointer - 1, gs_varnumber - 1)
            ReDim pyond3(pi - 1, pointer - 1, gs_varnumber - 1)


            For i = 0 To pointer - 1
                For j = 1 To gs_varnumber - 1
                    ' Records are taken from 0 to gs_recnumber(0)-1 for every variable, and the
                    ' group test compares column 0 of the same row.
                    For index = 0 To gs_recnumber(0) - 1
                        If split_array(i) = gs_data(index, 0) Then
                            err_no = 0
                            For k = 0 To pi - 1
                                search_str = CStr(gs_data(index, j))
                                ReDim keystr2(10)
                                Call set_search(keystr(k), "&", p2, keystr2)
                                found = find_string_asta(search_str, p2, keystr2, 0, asta)
                                If found > 0 Then
                                    err_no = 1
                                    pyond3(k, i, j) += 1
                                End If
                            Next
                            If err_no = 1 Then data_pation(i, j) += 1
                        End If
                    Next
                Next
            Next

            ps = 0.0#  'ピボット右端

            ' Reusing pi as the loop counter is possible because a For bound is evaluated once and
            ' the counter ends one past it, so pi again equals the key count after the loop; later
            ' steps rely on that.
            For pi = 0 To pi - 1
                line_pyond(pi) = 0.0#

                For i = 0 To pointer - 1
                    For j = 1 To gs_varnumber - 1
                        ' line_pyond(k) totals one key's hits over all groups and variables, and
                        ' ps totals hits over all keys.
                        line_pyond(pi) += pyond3(pi, i, j)
                        ps += pyond3(pi, i, j)
                    Next
                Next
            Next

            For i = 0 To pointer - 1
                For j = 1 To gs_varnumber - 1
                    pyond2(i, j) = 0.0#
                    For pi = 0 To pi - 1
                        ' pyond2(i,j) totals the per-key hits for one group and variable column.
                        pyond2(i, j) += pyond3(pi, i, j)
                    Next
                Next
            Next

            'グリッド個数
            pration = 0.0#  'ピボット右端

            For i = 0 To pointer - 1
                For j = 1 To gs_varnumber - 1
                    ' pration sums the any-key counts, so it can be smaller than ps whenever one
                    ' value matches several keys.
                    pration += data_pation(i, j)
                Next
            Next


            ' Row 0 is the header, rows 1 to pi are the keys, row pi+1 holds the column totals and
            ' row pi+2 holds the any-key counts; column 0 holds labels and the last column holds
            ' row totals.
            g_resgridrow = pi + 2
            ' Group i and variable j go to column i*(gs_varnumber-1)+j; for example, 2 groups and
            ' 3 variables put group 0 in columns 1–2 and group 1 in columns 3–4, with the total in
            ' column 5.
            g_resgridcol = (gs_varnumber - 1) * pointer + 1
            g_resgridcaption = rec1 & " を含むデータ数"
            ' ReDim bounds are inclusive, so the array has g_resgridrow+1 rows and g_resgridcol+1
            ' columns, which covers the header row and the label column.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            For i = 0 To pi - 1
                g_resgriddata(i + 1, 0) = keystr(i)
            Next
            g_resgriddata(g_resgridrow - 1, 0) = "合計"
            g_resgriddata(g_resgridrow, 0) = rec1


            For i = 0 To pointer - 1
                For j = 1 To gs_varnumber - 1
                    g_resgriddata(0, i * (gs_varnumber - 1) + j) = gs_varname(0) & ":" & split_array(i) & ">" & gs_varname(j)
                Next
            Next
            g_resgriddata(0, g_resgridcol) = "合計"
            For pi = 0 To pi - 1
                For i = 0 To pointer - 1
                    For j = 1 To gs_varnumber - 1
                        g_resgriddata(pi + 1, i * (gs_varnumber - 1) + j) = CInt(pyond3(pi, i, j))

                    Next
                Next
            Next
            For i = 0 To pi - 1
                g_resgriddata(i + 1, g_resgridcol) = CInt(line_pyond(i))

            Next
            For i = 0 To pointer - 1
                For j = 1 To gs_varnumber - 1
                    g_resgriddata(g_resgridrow - 1, i * (gs_varnumber - 1) + j) = CInt(pyond2(i, j))
                Next
            Next
            g_resgriddata(g_resgridrow - 1, g_resgridcol) = CInt(ps)
            'ラインの和

            For i = 0 To pointer - 1
                For j = 1 To gs_varnumber - 1
                    g_resgriddata(g_resgridrow, i * (gs_varnumber - 1) + j) = CInt(data_pation(i, j))
                Next

            Next
            g_resgriddata(g_resgridrow, g_resgridcol) = CInt(pration)

        ElseIf rdbData2.Checked Or rdbdata3.Checked Then
            'データセット
            ReDim pyond2(pi - 1, gs_varnumber - 1)
            ReDim line_pyond(pi - 1), line_result(gs_varnumber - 1)
            ReDim col_ond(gs_varnumber - 1)

            For j = data_p To gs_varnumber - 1
                ' Rows run over gs_recnumber(0) for every variable j.
                For index = 0 To gs_recnumber(0) - 1
                    err_no = 0
                    For k = 0 To pi - 1
                        search_str = CStr(gs_data(index, j))
                        ReDim keystr2(10)
                        Call set_search(keystr(k), "&", p2, keystr2)
                        found = find_string_asta(search_str, p2, keystr2, 0, asta)
                        If found > 0 Then
                            err_no = 1
                            pyond2(k, j) += 1
                        End If
                    Next
                    If err_no = 1 Then
                        col_ond(j) += 1
                    End If
                Next
            Next

            ps = 0.0#
            For pi = 0 To pi - 1
                line_pyond(pi) = 0.0#
                For j = data_p To gs_varnumber - 1
                    line_pyond(pi) += pyond2(pi, j)
                    ps += pyond2(pi, j)
                Next
            Next

            For j = data_p To gs_varnumber - 1
                line_result(j) = 0.0#
                For pi = 0 To pi - 1
                    line_result(j) += pyond2(pi, j)
                Next
            Next

            pration = 0.0#  'ピボット右端
            For j = data_p To gs_varnumber - 1
                pration += col_ond(j)
            Next


            g_resgridrow = pi + 2
            ' Variable j goes to column j+1-data_p; with data_p 1 and 3 variables, variables 1 and
            ' 2 fill columns 1 and 2 and the total is in column 3, while data_p 0 shifts them to
            ' columns 1–3 and puts the total in column 4.
            g_resgridcol = gs_varnumber + 1 - data_p
            g_resgridcaption = rec1 & " を含むデータ数"
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For pi = 0 To pi - 1
                g_resgriddata(pi + 1, 0) = keystr(pi)
            Next
            g_resgriddata(g_resgridrow - 1, 0) = "合計"
            g_resgriddata(g_resgridrow, 0) = rec1

            For j = data_p To gs_varnumber - 1
                g_resgriddata(0, j + 1 - data_p) = gs_varname(j)
            Next
            g_resgriddata(0, g_resgridcol) = "合計"

            For pi = 0 To pi - 1
                For j = data_p To gs_varnumber - 1
                    g_resgriddata(pi + 1, j + 1 - data_p) = CInt(pyond2(pi, j))
                Next
            Next
            For pi = 0 To pi - 1
                g_resgriddata(pi + 1, g_resgridcol) = CInt(line_pyond(pi))
            Next
            For j = data_p To gs_varnumber - 1
                g_resgriddata(g_resgridrow - 1, j + 1 - data_p) = CInt(line_result(j))
            Next
            g_resgriddata(g_resgridrow - 1, g_resgridcol) = CInt(ps)

            'ラインの和

            For j = data_p To gs_varnumber - 1
                g_resgriddata(g_resgridrow, j + 1 - data_p) = CInt(col_ond(j))

            Next
            g_resgriddata(g_resgridrow, g_resgridcol) = CInt(pration)
        End If

        ' The g_resgrid* globals are all filled before the previous result grid is disposed and a
        ' new frmResultGrid is created.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
cmdStat_err:       '//////////////////////// エラー //////////////////////
        MsgBox(g_message, MsgBoxStyle.Exclamation, Nothing)
    End Sub

    Private Sub rdbData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbData1.CheckedChanged
        ' Group mode turns off both the per-record flag output and the use of selected cells; each
        ' handler runs on any change of its button, whether it is being checked or unchecked.
        cmdGOutput.Enabled = False : chkSel.Enabled = False
    End Sub

    Private Sub rdbData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbData2.CheckedChanged
        ' Typed-key mode allows the flag output, but keys never come from grid selections here.
        cmdGOutput.Enabled = True : chkSel.Enabled = False
    End Sub

    Private Sub rdbdata3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbdata3.CheckedChanged
        ' Column-key mode allows the flag output and the chkSel option.
        cmdGOutput.Enabled = True : chkSel.Enabled = True
    End Sub

    Private Sub cmdGOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGOutput.Click
        On Error GoTo cmdGOutput_Click_err
        Dim kno As Integer
        Dim k_op, searchstr As String
        Dim i, j, c, found, asta As Integer
        Dim keystr(0), keystr2(), s_Work As String
        Dim pi, err_no As Integer
        Dim keystr2_pointer As Integer
        'キーの設定  グループ単位化

        g_message = "文字列検索に問題があります。"
        If rdbData2.Checked = True Then
            ' Typed-key flags need exactly one selected variable, and its values are read from
            ' column 0 (kno = 0).
            If gs_pvarnumber <> 1 Then g_message = "変数は１つ選んで下さい。" : GoTo cmdGOutput_Click_err
            kno = 0
        ElseIf rdbdata3.Checked = True Then
            ' Column-key flags need two variables: column 0 supplies the keys and column 1 is
            ' scanned (kno = 1).
            If gs_pvarnumber <> 2 Then g_message = "変数は２つ選んで下さい。" : GoTo cmdGOutput_Click_err
            err_no = stat_makedata(3)
            If err_no = 1 Then GoTo cmdGOutput_Click_err

            If chkSel.Checked Then
                ReDim keystr(gs_recnumber(0) - 1)
                pi = 0
                For i = 0 To g_rownumber(g_currentpage) - 1
                    If CStr(g_frmGridEdit.grdData(gs_vardata(0) - 1, i).Value) <> "" Then
                        If g_frmGridEdit.grdData(gs_vardata(0) - 1, i).Selected = True Then
                            keystr(pi) = g_frmGridEdit.grdData(gs_vardata(0) - 1, i).Value
                            pi = pi + 1
                        End If
                    End If
                Next
                If pi = 0 Then
                    g_message = "指定する文字列を選択して下さい。"
                    GoTo cmdGOutput_Click_err
                End If
            Else
                pi = gs_recnumber(0)
                ReDim keystr(pi - 1)
                For i = 0 To pi - 1
                    keystr(i) = CStr(gs_data(i, 0))
                Next
            End If
            ReDim Preserve keystr(pi - 1)
            kno = 1
        End If


        err_no = stat_makedata(100)
        If err_no = 1 Then GoTo cmdGOutput_Click_err

        asta = Val(txtAsta.Text)

        searchstr = ""
        If rdbData2.Checked Then
            k_op = txtSearch.Text
            ReDim keystr(200)

            Call set_search(k_op, "|", pi, keystr)
            searchstr = txtSearch.Text
        ElseIf rdbdata3.Checked Then
            For i = 0 To pi - 1
                searchstr = searchstr & keystr(i) & "|"
            Next
            searchstr = SLeft(searchstr, Len(searchstr) - 1)

        End If

        ' The output is one flag column with a row per record of the first variable, plus header
        ' row 0 and label column 0.
        g_resgridrow = gs_recnumber(0)
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)


        If rdbData2.Checked Then
            ' The header is the scanned variable's name followed by ":1_0".
            g_resgriddata(0, 1) = gs_varname(0) & ":1_0"
        ElseIf rdbdata3.Checked Then
            g_resgriddata(0, 1) = gs_varname(1) & ":1_0"
        End If

        s_Work = ""

        ' c is never assigned, so it is 0 and the loop covers gs_recnumber(0) records; row labels
        ' are copied from column 0 of the current page's g_grid.
        For i = 0 To gs_recnumber(c) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            s_Work = gs_data(i, kno)
            If s_Work <> "" Then

                err_no = 0
                For j = 0 To pi - 1
                    ' keystr2 gets 21 slots here, compared with 11 in the other handlers.
                    ReDim keystr2(20)
                    Call set_search(keystr(j), "&", keystr2_pointer, keystr2)
                    found = find_string_asta(s_Work, keystr2_pointer, keystr2, 0, asta)
                    ' A hit on any alternative flags the record "1"; the key loop then stops.
                    If found > 0 Then
                        err_no = 1
                        Exit For
                    End If
                Next
                If err_no = 1 Then
                    g_resgriddata(i + 1, 1) = "1"
                Else
                    g_resgriddata(i + 1, 1) = "0"
                End If
            Else
                ' With chkNull checked, an empty value leaves the cell blank so that it reads as
                ' missing; otherwise it is flagged "0" like a non-match.
                If chkNull.Checked = True Then
                    g_resgriddata(i + 1, 1) = ""
                Else
                    g_resgriddata(i + 1, 1) = "0"
                End If
            End If

        Next
        ' The caption and grid data are set before frmResultGrid is created, so the new form is
        ' built after all of them are in place.
        g_resgridcaption = "検索結果"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
cmdGOutput_Click_err:         '//////////////////////// エラー //////////////////////
        MsgBox(g_message, MsgBoxStyle.Exclamation, Nothing)
    End Sub
End Class
