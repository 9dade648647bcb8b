' Turns the selected data columns into 0/1 indicator columns, or lists their distinct categories,
' and shows the result in a grid window. Both buttons first call Stat.stat_makedata(100) and then
' read the Stat.gs_* arrays. They collect category values into varname, sort them, and write the
' output into the g_resgriddata, g_resgridrow, g_resgridcol and g_resgridcaption globals before a
' new frmResultGrid is created. Any runtime error or failed check jumps to the L1 label, which
' shows whatever g_message holds at that moment. Option Compare Text makes every = and <> string
' comparison here case-insensitive, so "A" and "a" count as the same category.
Option Compare Text

Public Class frmTrans01

    ''' <summary>
    ''' Creating the form is enough to display it, because the constructor attaches it to the
    ''' analysis MDI window and calls Show itself.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
 
    Private Sub frmTrans01_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosed
        ' Clears the global reference so it no longer points at this closed form.
        g_frmTrans01 = Nothing
    End Sub

    Private Sub frmTrans01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        ' Places the form 25 pixels from the top and 25 pixels from the right edge of the MDI
        ' parent.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutput.Click

        Dim varmax As Integer, voice As String, voice2 As String
        Dim resdata(,) As String

        ' Every runtime error below ends at L1. g_message starts as a generic conversion error,
        ' and the specific checks overwrite it before they jump.
        On Error GoTo L1

        g_message = "0/1変換に問題があります。"

        Dim v As Integer, s As Integer, t As Integer, err As Integer, i As Integer
        Dim vnumber() As Integer, varname() As String, exsum As Integer
        Dim dpcount As Integer, vstring As String, s2 As String
        Dim svar As Integer, currentrow As Integer, k As Integer
        Dim count As Integer, maxnumber As Double
        Dim varnumber() As Double, varorder() As Integer, varname2() As String
        Dim wvalue As Integer, z As Integer

        ' A return value of 1 means the data could not be prepared, and everything after this
        ' reads the Stat.gs_* fields.
        err = Stat.stat_makedata(100)
        If err = 1 Then GoTo L1

        ' The separator typed by the user, cleaned with DelSpace, splits multi-valued cells and is
        ' also used to match whole tokens further down.
        vstring = txtSep.Text
        vstring = DelSpace(vstring)
        ReDim vnumber(0)
        ReDim varname(0)

        ' With chkClass ticked, the category list comes from column 1 of another grid page instead
        ' of from the data, and it is always a single list (varmax = 1).
        If chkClass.Checked = True Then

            varmax = 1

            'エラー処理
            currentrow = Val(txtClass.Text) - 1
            ' The page number is 1-based in the text box. For example, "2" gives currentrow 1,
            ' which must lie in 0..g_pagenumber-1 and must not be the page now being converted.
            If currentrow > g_pagenumber - 1 Or currentrow < 0 Or currentrow = g_currentpage Then
                g_message = "分類指定ページに問題があります。"
                GoTo L1
            End If

            ' Sized for every row of that page and trimmed after the loop to the number of
            ' non-blank entries actually kept.
            ReDim resdata(varmax - 1, g_rownumber(currentrow) - 1)
            vnumber(0) = 0

            ' Rows start at index 1 in g_grid. Blank cells are skipped, so vnumber(0) ends up as
            ' the number of categories.
            For s = 0 To g_rownumber(currentrow) - 1
                If CStr(g_grid(currentrow, s + 1, 1)) <> "" Then
                    resdata(0, vnumber(0)) = g_grid(currentrow, s + 1, 1)
                    vnumber(0) = vnumber(0) + 1
                End If
            Next

            'redimする
            ReDim Preserve resdata(varmax - 1, vnumber(0) - 1)

        Else

            '分類を作る----------
            If rdbColumn1.Checked = True Then

                ' rdbColumn1 builds a separate category list for each selected variable, splitting
                ' every cell on the separator.
                varmax = Stat.gs_varnumber
                ReDim vnumber(Stat.gs_varnumber - 1)
                ' Each variable has 101 slots. The check that stops at 100 distinct values keeps
                ' the writes in range.
                ReDim resdata(Stat.gs_varnumber - 1, 100)
                vstring = txtSep.Text
                vstring = DelSpace(vstring)

                For v = 0 To Stat.gs_varnumber - 1

                    ReDim varname(100)

                    count = 0

                    For s = 0 To Stat.gs_recnumber(0) - 1
                        voice = Stat.gs_data(s, v)
                        voice = DelSpace(voice)
                        'sepに満たない場合は付け足す
                        If SRight(voice, 1) <> vstring Then
                            voice = voice & vstring
                        End If
                        'vorce内にVSepはいくつあるか
                        exsum = InStr(1, voice, vstring, CompareMethod.Text)
                        ' Each pass takes the text before the next separator and keeps only the
                        ' text after it. With separator "," the cell "a,b" becomes "a,b,", which
                        ' yields "a", then "b", and then the loop ends because no separator is
                        ' left. Empty tokens, as in "a,,b", are skipped.
                        Do While exsum > 0
                            voice2 = SLeft(voice, exsum - 1)

                            '何もない時はとばす
                            If voice2 <> "" Then
                                '同じA値がない時だけvarnameに入れる
                                dpcount = 0
                                ' Linear duplicate search. Because of Option Compare Text, values
                                ' that differ only in case are merged.
                                For t = 0 To count - 1
                                    If voice2 = varname(t) Then
                                        dpcount = 1
                                        Exit For
                                    End If
                                Next
                                If dpcount = 0 Then
                                    varname(count) = voice2
                                    count = count + 1
                                    ' Reaching 100 distinct values aborts the conversion. The
                                    ' message names the variable from the header row (row 0) of
                                    ' the current page, at the column given by Stat.gs_vardata(v).
                                    If count >= 100 Then
                                        g_message = "変数" & g_grid(g_currentpage, 0, Stat.gs_vardata(v)) & "の分類数" & Format(count, "") & "は多すぎます。"
                                        GoTo L1
                                    End If
                                End If
                            End If

                            voice = SRight(voice, Len(voice) - exsum)
                            'vorce内にVSepはいくつあるか
                            exsum = InStr(1, voice, vstring, CompareMethod.Text)
                        Loop

                    Next

                    'varnameを配列に
                    ReDim varnumber(count - 1)
                    ReDim varorder(count - 1)
                    ReDim varname2(count - 1)

                    ' wvalue becomes 1 as soon as any category is not numeric. Only an all-numeric
                    ' list is sorted by value, so "10" follows "9" instead of "1".
                    wvalue = 0
                    For s = 0 To count - 1
                        If IsNumeric(varname(s)) = False Then
                            wvalue = 1
                            Exit For
                        End If
                    Next
                    If wvalue = 0 Then
                        For s = 0 To count - 1
                            varnumber(s) = Val(varname(s))
                        Next
                    End If

                    If wvalue = 1 Then
                        ' The string path uses varname as str_bubble_sort leaves it and ignores
                        ' varorder. The numeric path sorts varnumber and then reorders varname
                        ' through varorder.
                        Call str_bubble_sort(count, varname, varorder, 0)
                    Else
                        Call bubble_sort(count, varnumber, varorder, 0)
                        ' varname2 is a temporary copy, so the permutation does not overwrite
                        ' names that have not been read yet.
                        For s = 0 To count - 1
                            varname2(s) = varname(varorder(s))
                        Next
                        For s = 0 To count - 1
                            varname(s) = varname2(s)
                        Next
                    End If

                    ' vnumber(v) holds the category count of variable v. Later code uses it to
                    ' size the output and to place each variable's columns.
                    vnumber(v) = count

                    For s = 0 To count - 1
                        resdata(v, s) = varname(s)
                    Next

                Next

                'kに最大値をセット
                k = vnumber(0)
                ' k ends as the largest category count over all variables and sets the trimmed
                ' second dimension of resdata.
                For s = 0 To Stat.gs_varnumber - 1
                    If vnumber(s) > k Then
                        k = vnumber(s)
                    End If
                Next


            ElseIf rdbColumn2.Checked = True Then

                'ひとつにまとめるとき
                varmax = 1
                ' rdbColumn2 pools whole cell values, without splitting, from every selected
                ' variable into one shared category list.
                ReDim vnumber(0)
                ReDim resdata(0, 100)

                ReDim varname(100)
                count = 0

                For v = 0 To Stat.gs_varnumber - 1
                    For s = 0 To Stat.gs_recnumber(0) - 1
                        voice = Stat.gs_data(s, v)
                        voice = DelSpace(voice)

                        ' The whole trimmed cell is one category here, so a cell such as "a,b" is
                        ' kept as the single value "a,b".
                        If voice <> "" Then
                            '同じA値がない時だけvarnameに入れる
                            dpcount = 0
                            For t = 0 To count - 1
                                If voice = varname(t) Then
                                    dpcount = 1
                                    Exit For
                                End If
                            Next
                            If dpcount = 0 Then
                                varname(count) = voice
                                count = count + 1
                                If count >= 100 Then
                                    ' The message names the variable in which the 100th distinct
                                    ' value was found, although the list is shared by all
                                    ' variables.
                                    g_message = "変数" & g_grid(g_currentpage, 0, Stat.gs_vardata(v)) & "の分類数" & Format(count, "") & "は多すぎます。"
                                    GoTo L1
                                End If
                            End If
                        End If
                    Next
                Next

                'varnameを配列に
                ReDim varnumber(count - 1)
                ReDim varorder(count - 1)
                ReDim varname2(count - 1)

                wvalue = 0
                For s = 0 To count - 1
                    If IsNumeric(varname(s)) = False Then
                        wvalue = 1
                        Exit For
                    End If
                Next
                If wvalue = 0 Then
                    For s = 0 To count - 1
                        varnumber(s) = Val(varname(s))
                    Next
                End If

                If wvalue = 1 Then
                    Call str_bubble_sort(count, varname, varorder, 0)
                Else
                    Call bubble_sort(count, varnumber, varorder, 0)
                    For s = 0 To count - 1
                        varname2(s) = varname(varorder(s))
                    Next
                    For s = 0 To count - 1
                        varname(s) = varname2(s)
                    Next
                End If

                ' With a single list, its size is also the trim length k.
                vnumber(0) = count
                k = vnumber(0)

                For s = 0 To count - 1
                    resdata(0, s) = varname(s)
                Next

            End If

            'redimする
            ReDim Preserve resdata(varmax - 1, k - 1)

        End If

        'group_numにカテゴリ数をセットする
        svar = 0
        ' svar is the total number of categories over all lists. For example, lists of 3 and 4
        ' give svar = 7.
        For t = 0 To varmax - 1
            svar = svar + vnumber(t)
        Next

        ' One output row per record, plus header row 0 and label column 0 in g_resgriddata.
        g_resgridrow = Stat.gs_recnumber(0)

        If rdbColumn1.Checked = True Then
            ' With chkDelCat ticked, the first category of each variable is dropped, so 3 and 4
            ' categories give 7 - 2 = 5 columns instead of 7.
            If chkDelCat.Checked = False Then
                g_resgridcol = svar
            Else
                g_resgridcol = svar - varmax
            End If
        Else
            g_resgridcol = svar
        End If

        'resgridに値を返す
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For s = 0 To Stat.gs_recnumber(0) - 1
            ' Column 0 of the result copies the row labels from column 0 of the current page.
            g_resgriddata(s + 1, 0) = g_grid(g_currentpage, s + 1, 0)
        Next

        If rdbColumn1.Checked = True Then

            ' In chkClass mode only one category list exists (vnumber has one element), so more
            ' than one selected variable is rejected here.
            If chkClass.Checked = True And Stat.gs_varnumber <> 1 Then
                g_message = "指定分類をしてカンマ区切りを使う場合、変数選択は1つです。"
                GoTo L1
            End If

            ' currentrow is reused as the running column offset, so that each variable's indicator
            ' columns follow the previous variable's.
            currentrow = 0

            For v = 0 To Stat.gs_varnumber - 1
                If chkDelCat.Checked = False Then
                    'svarが1の時あるいはカテゴリ列を削除しない時

                    'タイトル
                    For t = 0 To vnumber(v) - 1
                        ' The header is the variable name, an underscore and the category.
                        g_resgriddata(0, currentrow + 1 + t) = Stat.gs_varname(v) & "_" & resdata(v, t)
                    Next

                    'データの数
                    For s = 0 To Stat.gs_recnumber(0) - 1
                        'まず最初にゼロをいれる
                        For t = 0 To vnumber(v) - 1
                            ' An empty source cell gives blanks in all of that variable's columns
                            ' instead of zeros, so missing stays distinguishable from 0.
                            If Stat.gs_data(s, v) = "" Then
                                'データにはマークがつくと考えられる
                                g_resgriddata(s + 1, currentrow + 1 + t) = ""
                            Else
                                'dataの左右にv_sepをつける
                                s2 = Stat.gs_data(s, v)
                                s2 = DelSpace(s2)
                                ' Wrapping the cell in separators lets the search below match
                                ' whole tokens only. ",ab," contains ",a," nowhere, so category
                                ' "a" is not found in the cell "ab", while ",a,b," does contain
                                ' ",b,".
                                If SLeft(s2, 1) <> vstring Then
                                    s2 = vstring & s2
                                End If
                                If SRight(s2, 1) <> vstring Then
                                    s2 = s2 & vstring
                                End If
                                'd_sepが何番目かをdpcheckしておく
                                dpcount = InStr(1, s2, vstring & resdata(v, t) & vstring, CompareMethod.Text)
                                ' Writes 1 if the record's cell contains the category as one of
                                ' its tokens, and 0 otherwise.
                                If dpcount > 0 Then
                                    g_resgriddata(s + 1, currentrow + 1 + t) = 1
                                Else
                                    g_resgriddata(s + 1, currentrow + 1 + t) = 0
                                End If
                            End If
                        Next
                    Next

                    ' Moves the offset past every column this variable wrote.
                    currentrow = currentrow + vnumber(v)

                Else
                    'カテゴリ列を削除するとき

                    'タイトル
                    For t = 1 To vnumber(v) - 1
                        ' Starting t at 1 leaves out the first category of the sorted list. Column
                        ' currentrow + t still puts the first kept category at currentrow + 1.
                        g_resgriddata(0, currentrow + t) = Stat.gs_varname(v) & "_" & resdata(v, t)
                    Next
                    'データの数
                    For s = 0 To Stat.gs_recnumber(0) - 1

                        ' Unlike the branch above, the cell is trimmed before it is tested for
                        ' emptiness, so a cell holding only spaces also gives blanks here.
                        For t = 1 To vnumber(v) - 1
                            'まず最初にdata確認
                            s2 = Stat.gs_data(s, v)
                            s2 = DelSpace(s2)
                            If s2 = "" Then
                                g_resgriddata(s + 1, currentrow + t) = ""
                            Else
                                'dataの左右にv_sepをつける
                                If SLeft(s2, 1) <> vstring Then
                                    s2 = vstring & s2
                                End If
                                If SRight(s2, 1) <> vstring Then
                                    s2 = s2 & vstring
                                End If
                                'd_sepが何番目かをdpcheckしておく

                                dpcount = InStr(1, s2, vstring & resdata(v, t) & vstring, CompareMethod.Text)
                                If dpcount > 0 Then
                                    g_resgriddata(s + 1, currentrow + t) = 1
                                Else
                                    g_resgriddata(s + 1, currentrow + t) = 0
                                End If
                            End If
                        Next

                    Next

                    ' Moves the offset by one column less than the category count, matching the
                    ' dropped first category.
                    currentrow = currentrow + vnumber(v) - 1
                End If

            Next


        ElseIf rdbColumn2.Checked = True Then

            'タイトル
            For t = 0 To vnumber(0) - 1
                ' In pooled mode the headers are the bare category names, with no variable prefix.
                g_resgriddata(0, t + 1) = resdata(0, t)
            Next

            'データ
            For s = 0 To Stat.gs_recnumber(0) - 1

                ' まず初期化
                For t = 0 To vnumber(0) - 1
                    ' Every column starts at 0. A 1 is then set wherever any selected variable's
                    ' whole cell equals that category, so one record can have several 1s.
                    g_resgriddata(s + 1, t + 1) = 0
                Next

                wvalue = 0
                For v = 0 To Stat.gs_varnumber - 1
                    voice = Stat.gs_data(s, v)
                    voice = DelSpace(voice)

                    If voice <> "" Then
                        For t = 0 To vnumber(0) - 1
                            If voice = resdata(0, t) Then
                                g_resgriddata(s + 1, t + 1) = 1
                                wvalue = 1
                                Exit For
                            End If
                        Next
                    End If
                Next

                ' When none of the record's cells matched a category, the whole row is blanked
                ' instead of left as zeros.
                If wvalue = 0 Then
                    For t = 0 To vnumber(0) - 1
                        g_resgriddata(s + 1, t + 1) = ""
                    Next

                End If

            Next
        End If

        g_resgridcaption = "0/1変換結果"
        ' Any earlier result window is disposed before a new one is created for the freshly filled
        ' result globals.
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()

        g_frmResultGrid = New frmResultGrid

        ' Leaving here keeps a successful run from falling into the error message at L1.
        Exit Sub

L1:
        ' Shows either the default conversion message or the specific one set by the check that
        ' failed.
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Collects the distinct separator-split tokens of all selected variables into one pooled list,
    ''' sorts it as rdbColumn1 does for a single variable, and shows it as a numbered one-column
    ''' grid.
    ''' </summary>
    Private Sub cmdClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClass.Click
        On Error GoTo L1
        g_message = "0/1変換に問題があります。"
        Dim k As Integer, v As Integer, t As Integer, i As Integer, err As Integer
        Dim vstring As String, wstring As String, dpcount As Integer, exsum As Integer
        Dim voice As String, voice2 As String
        Dim count As Integer
        Dim varnumber() As Double
        Dim varname() As String
        Dim varname2() As String
        Dim varorder() As Integer
        Dim wvalue As Integer
        err = Stat.stat_makedata(100)
        If err = 1 Then GoTo L1

        vstring = txtSep.Text
        vstring = DelSpace(vstring)

        ' The list is shared across all variables, unlike the per-variable lists of cmdOutput's
        ' rdbColumn1 mode, and it holds at most 99 entries before the limit check aborts.
        ReDim varname(100)
        count = 0

        For i = 0 To Stat.gs_varnumber - 1
            For k = 0 To Stat.gs_recnumber(0) - 1
                voice = Stat.gs_data(k, i)
                voice = DelSpace(voice)
                'sepに満たない場合は付け足す
                If SRight(voice, 1) <> vstring Then
                    voice = voice & vstring
                End If
                'vorce内にVSepはいくつあるか
                exsum = InStr(1, voice, vstring, CompareMethod.Text)
                ' Same splitting loop as in cmdOutput: the separator is appended if missing, empty
                ' tokens are skipped, and duplicates are compared without regard to case.
                Do While exsum > 0
                    voice2 = SLeft(voice, exsum - 1)

                    '何もない時はとばす
                    If voice2 <> "" Then
                        '同じA値がない時だけvarnameに入れる
                        dpcount = 0
                        For t = 0 To count - 1
                            If voice2 = varname(t) Then
                                dpcount = 1
                                Exit For
                            End If
                        Next
                        If dpcount = 0 Then
                            varname(count) = voice2
                            count = count + 1
                            If count >= 100 Then
                                ' The message names the variable in which the 100th distinct token
                                ' appeared.
                                g_message = "変数" & g_grid(g_currentpage, 0, Stat.gs_vardata(i)) & "の分類数" & Format(count, "") & "は多すぎます。"
                                GoTo L1
                            End If
                        End If
                    End If

                    voice = SRight(voice, Len(voice) - exsum)
                    'vorce内にVSepはいくつあるか
                    exsum = InStr(1, voice, vstring, CompareMethod.Text)
                Loop

            Next
        Next

        ' varnumber receives numeric values only when every token is numeric.
        ReDim varnumber(count - 1)
        ReDim varorder(count - 1)

        wvalue = 0
        For t = 0 To count - 1
            If IsNumeric(varname(t)) = False Then
                wvalue = 1
                Exit For
            End If
        Next
        If wvalue = 0 Then
            For t = 0 To count - 1
                varnumber(t) = Val(varname(t))
            Next
        End If

        ' As in cmdOutput, the string sort's order is used directly from varname, and the numeric
        ' order is applied through varorder.
        If wvalue = 1 Then
            Call str_bubble_sort(count, varname, varorder, 0)
        Else
            Call bubble_sort(count, varnumber, varorder, 0)
            ' varname2 is needed only in the numeric branch, so it is sized only there.
            ReDim varname2(count - 1)
            For k = 0 To count - 1
                varname2(k) = varname(varorder(k))
            Next
            For k = 0 To count - 1
                varname(k) = varname2(k)
            Next
        End If
        ' One result row per category under a single named column.
        g_resgridrow = count
        g_resgridcol = 1

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "分類名"

        For k = 0 To count - 1
            ' Row labels are 1-based positions in the sorted list, for example "1", "2" and "3"
            ' for three categories.
            g_resgriddata(k + 1, 0) = Format(k + 1, "")
            g_resgriddata(k + 1, 1) = varname(k)
        Next

        g_resgridcaption = "分類結果"

        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()

        g_frmResultGrid = New frmResultGrid

        Exit Sub

L1:
        ' Shows either the default message or the too-many-categories message.
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)

    End Sub

End Class
