' Searches and counts strings across the text documents loaded into the global g_rtfdata store,
' and steps through hits in the open editor; string comparisons here ignore case because of Option
' Compare Text. Search terms come either from the first variable selected for statistics (gs_data)
' or from txtSearch, where "|" separates alternative patterns and "&" separates parts inside one
' pattern. cmdSearch writes every matching line of each matching document into a new frmQDAResult
' and colours the terms red. cmdStat fills the g_resgrid* globals with per-document word counts
' (code markers removed) and then opens frmResultGrid. cmdFind moves to the next or previous hit
' in g_frmQDAText.
Option Compare Text

Public Class frmQDASearch

    Public Sub New()
        InitializeComponent()
        ' The form attaches itself to the main MDI window and shows itself, so creating it is
        ' enough to display it.
        Me.MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    Private Sub frmQDASearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        ' Places the form at the top right of the parent window, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub frmQDASearch_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global reference so other code can tell the window is closed.
        g_frmQDASearch = Nothing
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' The flag is set before frmSt_Set is constructed, so it is already in place while that
        ' form initialises.
        gs_sethidden = 1
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click

        Dim nline, nchar, nx, ny, nn As Integer
        Dim i, j, nret As Integer
        Dim ns, nq, ny1, end_apos As Integer
        Dim wstr As String
        Dim kw As String = ""
        Dim apos, nvari As Integer
        Dim nstar As Integer
        Dim ddstring(), pstring(), totstring() As String
        Dim ddstring1() As Integer
        Dim dddstring() As Double
        Dim resdatar As RichTextBox

        On Error GoTo ErrorHandler
        g_message = "文字列検索に問題があります。"
        'Ｖｅｒ6.4 bug4

        If Not IsNothing(g_frmQDAText) Then
            ' Copies the open editor's unsaved RTF back into its g_rtfdata slot first, so the
            ' search sees the current edits.
            If g_crtfno >= 0 And g_frmQDAText.tchanged Then g_rtfdata(g_crtfno).data.Rtf = g_frmQDAText.rtbData.Rtf : g_rtfdata(g_crtfno).changed = True
        End If


        If rdbSearch1.Checked Then
            ' A return of 1 from stat_makedata is treated as failure and goes straight to the
            ' error message.
            nvari = stat_makedata(3)
            If nvari = 1 Then GoTo ErrorHandler
            nx = gs_recnumber(0)
            ReDim pstring(nx - 1)
            For i = 0 To nx - 1
                pstring(i) = gs_data(i, 0)
            Next i
            kw = ""
            ' Joins the selected values with "|" so the heading of the result shows the same form
            ' a typed query would have.
            For i = 0 To nx - 1
                If i < nx - 1 Then
                    kw = kw & pstring(i) & "|"
                Else
                    kw = kw & pstring(i)
                End If
            Next i
        ElseIf rdbSearch2.Checked Then
            kw = txtSearch.Text
            ' Room for 201 patterns; set_search is then used to split kw at "|" into pstring, with
            ' nx as the count the loops below use.
            ReDim pstring(200)
            Call set_search(kw, "|", nx, pstring)
        End If


        Dim pnode As TreeNode
        pnode = g_frmQDAProject.trvData.SelectedNode
        ' Called before the loops, which read g_rtfsno, g_rtfsname and g_rtfdata.
        Call g_frmQDAProject.get_rtfdata(pnode, 0)

        ' Val gives 0 when the box is empty or not numeric.
        nstar = Val(txtAsta.Text)

        Dim ndmax As Integer = 5000
        ReDim totstring(ndmax)
        ny = 0
        totstring(ny) = "文字列検索 <" & kw & "> 結果（一致ファイルのみ表示）"
        ny = ny + 1


        ' instring collects the distinct line indexes with hits in the current document; startr is
        ' their count and is reset for each document.
        Dim instring(500), startr As Integer
        For i = 0 To g_rtfsno - 1
            For j = 0 To g_rtfdno - 1
                If g_rtfsname(i) = g_rtfdata(j).fname Then
                    nn = 0
                    ' First pass only decides whether any pattern matches the document at all;
                    ' documents with no match get no section in the output.
                    For nchar = 0 To nx - 1
                        ReDim ddstring(0 To 10)
                        Call set_search(pstring(nchar), "&", nvari, ddstring)
                        wstr = g_rtfdata(j).data.Text
                        apos = find_string_asta(wstr, nvari, ddstring, 0, nstar)
                        If apos > 0 Then nn = 1 : Exit For
                    Next nchar
                    If nn = 1 Then
                        ' Wrapping is turned off so character-to-line conversions count logical
                        ' lines, matching Lines() in get_linestring; it is turned back on after
                        ' the document is done.
                        g_rtfdata(j).data.WordWrap = 0
                        If ny + 1 >= ndmax Then ndmax = ndmax * 2 : ReDim Preserve totstring(ndmax)
                        totstring(ny) = "" & vbLf & "【" & g_rtfsname(i) & "】"
                        ny = ny + 1
                        startr = 0
                        For nchar = 0 To nx - 1
                            ReDim ddstring(0 To 10)
                            Call set_search(pstring(nchar), "&", nvari, ddstring)
                            For ns = 0 To nvari - 1
                                ' instr_asta returns a 1-based position with 0 for no hit, so
                                ' subtracting 1 gives a 0-based character index, and -1 ends the
                                ' loop.
                                apos = instr_asta(1, g_rtfdata(j).data.Text, ddstring(ns), nstar)
                                apos = apos - 1
                                Do While apos >= 0 And ny < ndmax
                                    ny1 = g_rtfdata(j).data.GetLineFromCharIndex(apos)
                                    nn = 0
                                    For nq = 0 To startr - 1
                                        ' Skips a line already recorded by another term, so a line
                                        ' matched by several terms is listed once.
                                        If instring(nq) = ny1 Then
                                            nn = 1 : Exit For
                                        End If
                                    Next nq
                                    If nn = 0 Then
                                        ' Doubles the array once it passes 501 entries, keeping
                                        ' earlier indexes.
                                        If startr > UBound(instring) Then ReDim Preserve instring(startr * 2)
                                        instring(startr) = ny1 : startr = startr + 1
                                    End If
                                    end_apos = g_rtfdata(j).data.GetFirstCharIndexFromLine(ny1 + 1) - 1
                                    If end_apos >= 0 Then
                                        apos = instr_asta(end_apos + 1, g_rtfdata(j).data.Text, ddstring(ns), nstar)
                                        apos = apos - 1
                                    Else
                                        Exit Do
                                    End If
                                Loop
                            Next ns
                        Next nchar
                        ReDim ddstring1(startr - 1), dddstring(startr - 1)
                        For nchar = 0 To startr - 1
                            dddstring(nchar) = instring(nchar)  'これで数値データになる
                        Next nchar
                        nret = 0
                        ' The line indexes go through bubble_sort as doubles, so the lines are
                        ' printed in document order.
                        Call bubble_sort(startr, dddstring, ddstring1, nret)
                        For nchar = 0 To startr - 1
                            instring(nchar) = dddstring(nchar) '切り換えしてソートして結果をもどす
                        Next nchar

                        ' Makes room for two output rows, a label and the line text, per recorded
                        ' line.
                        If ny + 2 * startr > ndmax Then ndmax = ny + 2 * startr + ndmax : ReDim Preserve totstring(ndmax)
                        For nchar = 0 To startr - 1
                            totstring(ny) = Format(instring(nchar) + 1, "") & " 行目"
                            ny = ny + 1
                            totstring(ny) = get_linestring(g_rtfdata(j).data, instring(nchar)) ' 少なくともあるはず
                            ny = ny + 1
                        Next nchar

                        g_rtfdata(j).data.WordWrap = 1
                    End If
                End If
            Next j
        Next i
        ' ny is at least 1 because of the heading row, so the trim never goes below one element.
        ReDim Preserve totstring(ny - 1)
        ' Only one result window is kept; the old one is disposed first. The lines and their red
        ' highlights are written straight into its box.
        If Not IsNothing(g_frmQDAResult) Then g_frmQDAResult.Dispose()
        g_frmQDAResult = New frmQDAResult
        resdatar = g_frmQDAResult.rtbData
        For i = 0 To ny - 1
            ' Writing to SelectedText appends at the caret, which stays at the end of the new box.
            resdatar.SelectedText = totstring(i) & vbLf
        Next i

        Dim key(nx - 1) As String
        For nchar = 0 To nx - 1
            ReDim key(0 To 10)
            Call set_search(pstring(nchar), "&", nvari, key)
            For nn = 0 To nvari - 1
                ' Each hit found by find_asta is coloured through SelectionColor, so the colouring
                ' relies on find_asta selecting the match it returns. The heading also contains
                ' kw, so terms there are coloured too.
                nline = find_asta(resdatar, 0, key(nn), nstar)


                Do While nline >= 0
                    resdatar.SelectionColor = Color.Red
                    nline = find_asta(resdatar, nline + 1, key(nn), nstar)
                Loop
            Next nn
        Next nchar
        ' Select(0, 0) puts the caret at the top.
        g_frmQDAResult.rtbData.Select(0, 0)
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Reads the text of one logical line by selecting it in the box; the box's selection is left
    ''' on that line. Any failure returns the word "Error".
    ''' </summary>
    Private Function get_linestring(ByVal data As RichTextBox, ByVal nline As Integer) As String
        On Error GoTo ErrorHandler
        Dim sindex, eindex As Integer
        sindex = data.GetFirstCharIndexFromLine(nline)
        eindex = data.GetFirstCharIndexFromLine(nline) + Len(data.Lines(nline))
        data.Select(sindex, eindex - sindex)
        get_linestring = data.SelectedText
        Exit Function
ErrorHandler:
        get_linestring = "Error"
    End Function
    Private Sub cmdStat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStat.Click
        Dim i, j, nline, nchar, kchar, nret, nsum As Integer
        Dim nx, ny, nn, nc As Integer
        Dim wstr, kw As String
        Dim apos, nvari As Integer
        Dim nstar As Integer
        Dim pstr As String
        Dim cnarray(,) As Integer
        Dim sfar(), wfar() As Integer
        Dim ddstring(), pstring(), totstring() As String
        Dim npcorus As Integer
        Dim kck1, kck2 As String
        Dim ipncorus As Integer

        On Error GoTo ErrorHandler
        g_message = "文字列統計計算に問題があります。"
        'Ｖｅｒ6.4 bug4
        If rdbSearch1.Checked Then
            ' Same source of terms as cmdSearch, but exactly one selected variable is required.
            nvari = stat_makedata(4)
            If nvari = 1 Then GoTo ErrorHandler
            If gs_varnumber <> 1 Then g_message = "変数を１つ選んでください。" : GoTo ErrorHandler
            nx = gs_recnumber(0)
            ReDim pstring(nx - 1)
            For i = 0 To nx - 1
                pstring(i) = gs_data(i, 0)
            Next i
        Else
            kw = txtSearch.Text
            ReDim pstring(200)
            Call set_search(kw, "|", nx, pstring)
        End If

        If Not IsNothing(g_frmQDAText) Then
            If g_crtfno >= 0 And g_frmQDAText.tchanged Then g_rtfdata(g_crtfno).data.Rtf = g_frmQDAText.rtbData.Rtf : g_rtfdata(g_crtfno).changed = True
        End If
        Dim pnode As TreeNode
        pnode = g_frmQDAProject.trvData.SelectedNode
        Call g_frmQDAProject.get_rtfdata(pnode, 1)

        ReDim totstring(1000)
        ny = 0
        ' Builds totstring, the distinct list of every "&" part of every pattern. The = comparison
        ' ignores case, so "Word" and "word" become one column.
        For nchar = 0 To nx - 1
            ReDim ddstring(0 To 10)
            Call set_search(pstring(nchar), "&", nvari, ddstring)
            For i = 0 To nvari - 1
                If ny = 0 Then
                    totstring(ny) = ddstring(i)
                    ny = ny + 1
                Else
                    nret = 0
                    For nc = 0 To ny - 1
                        If ddstring(i) = totstring(nc) Then nret = 1 : Exit For
                    Next nc
                    If nret = 0 Then
                        totstring(ny) = ddstring(i)
                        ny = ny + 1
                    End If
                End If
            Next i
        Next nchar
        ReDim Preserve totstring(ny - 1)

        nstar = Val(txtAsta.Text)
        ' cnarray holds counts per document (row) and word (column); the ReDim starts every count
        ' at zero.
        ReDim cnarray(g_rtfsno - 1, ny - 1)
        ReDim sfar(g_rtfsno - 1), wfar(ny - 1)

        For i = 0 To g_rtfsno - 1
            For j = 0 To g_rtfdno - 1
                If g_rtfsname(i) = g_rtfdata(j).fname Then

                    'ここから単語削除
                    ReDim ddstring(0 To 100)
                    wstr = g_rtfdata(j).data.Text
                    pstr = wstr
                    ' get_code is used to fill ddstring with npcorus code names found in the text;
                    ' their markers are stripped so the counts exclude code text.
                    Call get_code(pstr, npcorus, ddstring)
                    For nline = 0 To npcorus - 1
                        ' Only the "<@name>" and "<name@>" marker strings are removed; the text
                        ' between them stays and is still counted.
                        wstr = change_string(wstr, "<@" & ddstring(nline) & ">", "")
                        wstr = change_string(wstr, "<" & ddstring(nline) & "@>", "")
                    Next nline
                    For nline = 0 To npcorus - 1
                        kck1 = "<#" & ddstring(nline) & ">" : kck2 = "<" & ddstring(nline) & "#>"
                        kchar = InStr(1, wstr, kck1, vbTextCompare)  '大文字・小文字は区別せず
                        ipncorus = InStr(1, wstr, kck2, vbTextCompare)  '大文字・小文字は区別せず
                        ' Removes each "<#name>" ... "<name#>" span together with its contents.
                        ' Example: "ab<#x>cd<x#>ef" has the opening marker at 3 and the closing
                        ' one at 9 in a length of 14, so the first 2 and last 14-9-4+1=2
                        ' characters are kept, giving "abef".
                        Do While kchar > 0 And ipncorus > kchar
                            wstr = SLeft(wstr, kchar - 1) & SRight(wstr, Len(wstr) - ipncorus - Len(kck2) + 1)
                            ipncorus = InStr(kchar, wstr, kck2, vbTextCompare)  '大文字・小文字は区別せず
                            kchar = InStr(kchar, wstr, kck1, vbTextCompare)  '大文字・小文字は区別せず
                        Loop
                    Next nline
                    nn = 0
                    For nchar = 0 To nx - 1
                        ReDim ddstring(0 To 10)
                        Call set_search(pstring(nchar), "&", nvari, ddstring)
                        ' Whether a document takes part is decided on its full text, while the
                        ' counting below uses the stripped wstr.
                        apos = find_string_asta(g_rtfdata(j).data.Text, nvari, ddstring, 0, nstar)
                        If apos > 0 Then nn = 1 : Exit For
                    Next nchar
                    If nn = 1 Then   '見つかったとき
                        For nchar = 0 To ny - 1
                            'stringのasta以内の一致を全部数える
                            apos = instr_asta(1, wstr, totstring(nchar), nstar)
                            Do While apos > 0
                                cnarray(i, nchar) = cnarray(i, nchar) + 1
                                ' Restarting one position after each hit means overlapping hits
                                ' are also counted.
                                apos = instr_asta(apos + 1, wstr, totstring(nchar), nstar)
                            Loop
                        Next nchar
                    End If
                End If
            Next j
        Next i


        For i = 0 To g_rtfsno - 1
            sfar(i) = 0
            For nchar = 0 To ny - 1
                ' sfar is the row total of each document; wfar below is the column total of each
                ' word, and nsum the grand total.
                sfar(i) = sfar(i) + cnarray(i, nchar)
            Next nchar
        Next i
        nsum = 0
        For nchar = 0 To ny - 1
            wfar(nchar) = 0
            For i = 0 To g_rtfsno - 1
                wfar(nchar) = wfar(nchar) + cnarray(i, nchar)
                nsum = nsum + cnarray(i, nchar)
            Next i
        Next nchar

        ' The grid has a header row and column plus a totals row and column. Example: 2 documents
        ' and 3 words give indexes 0-3 by 0-4, with totals in row 3 and column 4.
        g_resgridrow = g_rtfsno + 1 : g_resgridcol = ny + 1
        g_resgridcaption = "単語出現数（コード除く）"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To g_rtfsno - 1
            g_resgriddata(i + 1, 0) = g_rtfsname(i)
        Next i
        g_resgriddata(g_resgridrow, 0) = "合計"
        For nchar = 0 To ny - 1
            g_resgriddata(0, nchar + 1) = totstring(nchar)
        Next nchar
        g_resgriddata(0, g_resgridcol) = "合計"
        For i = 0 To g_rtfsno - 1
            ' Entries for which ispfolder is true get a name and a row total but no word counts.
            If ispfolder(g_rtfsname(i)) = False Then
                For nchar = 0 To ny - 1
                    g_resgriddata(i + 1, nchar + 1) = cnarray(i, nchar)
                Next nchar
            End If
        Next i
        For i = 0 To g_resgridrow - 2
            g_resgriddata(i + 1, g_resgridcol) = sfar(i)
        Next i
        For nchar = 0 To g_resgridcol - 2
            g_resgriddata(g_resgridrow, nchar + 1) = wfar(nchar)
        Next nchar
        g_resgriddata(g_resgridrow, g_resgridcol) = nsum
        ' The grid globals are all filled before a new frmResultGrid is created, and any earlier
        ' grid window is disposed first.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub rdbSearch1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbSearch1.CheckedChanged
        ' The search button is switched off whenever the first option changes and on when the
        ' second option changes.
        cmdSearch.Enabled = False
    End Sub

    Private Sub rdbSearch2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbSearch2.CheckedChanged
        cmdSearch.Enabled = True
    End Sub

    ''' <summary>
    ''' Moves the selection in the open editor to the nearest hit below or above the caret, taken
    ''' over all distinct "&amp;" parts of all patterns.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        Dim i, j, nchar, nret, nasta As Integer
        Dim kw As String
        Dim apos, nvari As Integer
        Dim nstar As Integer
        Dim nam, npp As Integer
        Dim gname(), ddstring(), nmat() As String


        On Error GoTo ErrorHandler
        g_message = "文字列統計計算に問題があります。"
        'Ｖｅｒ6.4 bug4
        If rdbSearch1.Checked Then
            nvari = stat_makedata(4)
            If nvari = 1 Then GoTo ErrorHandler
            If gs_varnumber <> 1 Then g_message = "変数を１つ選んでください。" : GoTo ErrorHandler
            nasta = gs_recnumber(0)
            ReDim gname(nasta - 1)
            For i = 0 To nasta - 1
                gname(i) = gs_data(i, 0)
            Next i
        Else
            kw = txtSearch.Text
            ReDim gname(200)
            Call set_search(kw, "|", nasta, gname)
        End If

        If IsNothing(g_frmQDAText) Then
            MsgBox("検索対象のファイルが開かれていません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        nstar = Val(txtAsta.Text)

        Dim rtb As RichTextBox
        rtb = g_frmQDAText.rtbData


        'First 文字列が存在する同課を調べる
        nret = 0
        ' First checks that at least one pattern matches somewhere in the editor text, so an empty
        ' result is reported before any position search.
        For i = 0 To nasta - 1
            ReDim ddstring(0 To 10)
            Call set_search(gname(i), "&", nvari, ddstring)
            apos = find_string_asta(rtb.Text, nvari, ddstring, 0, nstar)
            If apos > 0 Then nret = 1 : Exit For
        Next i
        '存在する場合
        If nret = 0 Then
            MsgBox("検索文字列が見つかりません。", MsgBoxStyle.Exclamation) : Exit Sub
        End If
        '  独立な文字列を作る。
        nam = 0 : ReDim nmat(1000)
        ' Builds nmat, the distinct list of pattern parts, with the same case-insensitive
        ' duplicate test as cmdStat.
        For i = 0 To nasta - 1
            ReDim ddstring(0 To 10) 'asta付き文字列は仮想１文字以内
            Call set_search(gname(i), "&", nvari, ddstring)
            For nchar = 0 To nvari - 1
                If nam = 0 Then
                    nmat(nam) = ddstring(nchar)
                    nam = nam + 1
                Else
                    nret = 0
                    For j = 0 To nam - 1
                        If ddstring(nchar) = nmat(j) Then nret = 1 : Exit For
                    Next j
                    If nret = 0 Then
                        nmat(nam) = ddstring(nchar)
                        nam = nam + 1
                    End If
                End If
            Next nchar
        Next i
        ReDim Preserve nmat(nam - 1)
        ' 検索スタート位置と検索文字列全部を含みasta付き文字列を含む文字列を検索する。
        Dim napos(nam - 1) As Integer
        Dim sfile As String = ""
        If rdbDown.Checked Then
            ' With a selection, the start moves one character further so the match already
            ' selected is not found again. Example: a hit selected at index 10 makes the search
            ' begin at 1-based 12, which is 0-based index 11.
            If Len(rtb.SelectedText) = 0 Then
                apos = rtb.SelectionStart
            Else
                apos = rtb.SelectionStart + 1
            End If
            ' Starting value larger than any expected position; the smallest hit position wins and
            ' sfile records which part produced it.
            npp = 1000000  'とにかく最大
            For i = 0 To nam - 1
                napos(i) = instr_asta(apos + 1, rtb.Text, nmat(i), nstar)
                If napos(i) > 0 Then
                    If napos(i) < npp Then npp = napos(i) : sfile = nmat(i)
                End If
            Next i

        Else
            apos = rtb.SelectionStart
            npp = -1
            For i = 0 To nam - 1
                ' Going up, the largest hit position before the caret wins, starting from -1.
                napos(i) = instrrev_asta(apos, rtb.Text, nmat(i), nstar)
                If napos(i) > 0 Then
                    If napos(i) > npp Then npp = napos(i) : sfile = nmat(i)
                End If
            Next i
        End If
        If sfile = "" Then
            MsgBox("検索文字列が見つかりません。", MsgBoxStyle.Exclamation) : Exit Sub
        End If

        ' npp is 1-based, so npp - 1 hands find_asta the 0-based start of the chosen hit.
        find_asta(rtb, npp - 1, sfile, nstar)
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
