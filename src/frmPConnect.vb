' Builds a word-by-page frequency table from word/count pairs, merging equal words across pages,
' and sends it to the shared result grid. The pairs come either from stat_makedata via the gs_
' arrays, or from chosen pages of the shared g_grid. The rows are optionally ordered by descending
' total or alphabetically through a sort index. The table is then written to g_resgriddata and a
' fresh frmResultGrid is created. Option Compare Text makes every string comparison here
' case-insensitive, including the word matching.
Option Compare Text

Public Class frmPConnect
    ''' <summary>
    ''' The form attaches itself to the MDI parent and shows itself, so creating an instance is
    ''' enough to display it.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmPConnect_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        ' Clearing the global reference lets other code see that this form is closed.
        g_frmPConnect = Nothing
    End Sub

    Private Sub frmPConnect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    ''' <summary>
    ''' Fills word rows and page columns in li_dbl, sums the totals, sorts, and publishes to the
    ''' result grid; any failure jumps to EventErr.
    ''' </summary>
    Private Sub cmdRun_Click(sender As Object, e As EventArgs) Handles cmdRun.Click
        Dim pn As Integer
        On Error GoTo EventErr
        g_message = "データ作成に問題があります。"

        Dim i, j, k, ret As Integer

        Dim varname() As String
        Dim li() As String
        Dim li_dbl(,) As Double
        Dim k1, recn As Integer
        Dim k2 As Integer
        Dim header() As String
        Dim totalv() As Double
        Dim bktotalv() As Double
        ' Holds 0-based page indexes; only slots 0 to 100 exist.
        Dim tgtpage() As Integer = New Integer(100) {}

        Dim str, chrstr As String

        If rdbP1.Checked Then
            ret = stat_makedata(5)               'ここで変数名、頁ごとの観測数も info する。
            If ret = 1 Then GoTo EventErr
            ' Each page is a column pair: the even column holds words and the odd column holds
            ' counts, so 6 selected variables give 3 pages.
            pn = gs_varnumber \ 2                 '１頁データ数
            If (gs_varnumber Mod 2) = 1 Then
                g_message = "変数選択は単語と数をセットにして読み込んでください。"
                GoTo EventErr
            End If
            For i = 0 To pn - 1
                tgtpage(i) = i
            Next

            ReDim varname(pn - 1)
            recn = 0
            For i = 0 To pn - 1
                recn = recn + gs_recnumber(2 * i)
                varname(i) = gs_varname(2 * i + 1)
                ' If the count column's name starts with "VAR" in any case, the word column's name
                ' titles the page instead.
                If UCase(SLeft(varname(i), 3)) = "VAR" Then
                    varname(i) = gs_varname(2 * i)
                End If

            Next
            ' The total row count is an upper bound on distinct words, since each row adds at most
            ' one new word.
            ReDim header(recn - 1)            '単語変数の所帯数を仮決め
            ReDim li_dbl(pn - 1, recn - 1)
            k = 0
            For i = 0 To pn - 1
                For j = 0 To gs_recnumber(2 * i) - 1
                    k2 = 0
                    ' Searches the words registered so far in a linear scan; "Apple" on page 1 and
                    ' "apple" on page 2 land in the same row.
                    For k1 = 0 To k - 1
                        If header(k1) = CStr(gs_data(j, 2 * i)) Then
                            If CStr(gs_data(j, 2 * i + 1)) <> "" Then
                                li_dbl(i, k1) = li_dbl(i, k1) + CDbl(gs_data(j, 2 * i + 1))
                            End If
                            k2 = 1
                            Exit For
                        End If
                    Next k1
                    If k2 = 0 Then
                        header(k) = gs_data(j, 2 * i)       '新しい単語の登録
                        If CStr(gs_data(j, 2 * i + 1)) <> "" Then
                            ' An empty count cell leaves the element at 0.
                            li_dbl(i, k) = gs_data(j, 2 * i + 1)
                        End If
                        k = k + 1                           '新しい単語カウントのアップ
                    End If
                Next j
            Next i

        Else
            If rdbPAll.Checked Then
                pn = g_pagenumber
                For i = 0 To pn - 1
                    tgtpage(i) = i
                Next
            ElseIf rdbPSelect.Checked Then
                str = txtPage.Text
                str = DelSpace(str)
                i = InStr(str, ",")
                pn = 0
                Do While i > 0
                    chrstr = SLeft(str, i - 1)
                    ' Converts 1-based page numbers to indexes: "1, 3" becomes "1,3" after
                    ' DelSpace, then tgtpage {0, 2} with pn = 2.
                    tgtpage(pn) = CInt(Val(chrstr) - 1)
                    pn = pn + 1
                    str = SRight(str, Len(str) - i)
                    i = InStr(str, ",")
                Loop
                tgtpage(pn) = CInt(Val(str) - 1)                                'カンマで区切られた最後の頁数
                pn = pn + 1
                ' Only the number of entries is compared with the page count; the entries
                ' themselves are not checked.
                If (pn > g_pagenumber) Then                                         '頁の重複があった場合はエラー
                    g_message = "選択ページの数が多過ぎます。"
                    GoTo EventErr
                End If
            End If
            ReDim varname(pn - 1)
            recn = 0
            For i = 0 To pn - 1
                recn = recn + g_rownumber(tgtpage(i))
                varname(i) = g_grid(tgtpage(i), 0, 1)
            Next i

            ReDim header(recn - 1)            '単語変数の所帯数を仮決め
            ReDim li_dbl(pn - 1, recn - 1)
            k = 0
            For i = 0 To pn - 1
                For j = 0 To g_rownumber(tgtpage(i)) - 1
                    k2 = 0
                    For k1 = 0 To k - 1
                        ' Grid row 0 holds titles, so data rows start at 1; column 0 holds the
                        ' word and column 1 the count.
                        If header(k1) = CStr(g_grid(tgtpage(i), j + 1, 0)) Then
                            If CStr(g_grid(tgtpage(i), j + 1, 1)) <> "" Then
                                li_dbl(i, k1) = li_dbl(i, k1) + CDbl(g_grid(tgtpage(i), j + 1, 1))
                            End If
                            k2 = 1
                            Exit For
                        End If
                    Next k1
                    If k2 = 0 Then
                        header(k) = g_grid(tgtpage(i), j + 1, 0)       '新しい単語の登録
                        If CStr(g_grid(tgtpage(i), j + 1, 1)) <> "" Then
                            li_dbl(i, k) = g_grid(tgtpage(i), j + 1, 1)
                        End If
                        k = k + 1                           '新しい単語カウントのアップ
                    End If
                Next j
            Next i
        End If

        ' Shrinks the arrays to the k distinct words; ReDim Preserve can resize only the last
        ' dimension, which is why li_dbl is indexed by page first.
        ReDim Preserve header(k - 1)            '単語変数の確定
        ReDim Preserve li_dbl(pn - 1, k - 1)

        '頁の単語が重複していた場合は、合計する。
        ReDim totalv(k - 1)                     '観測数配列（合計）の確定
        For j = 0 To k - 1
            totalv(j) = 0
            For i = 0 To pn - 1
                totalv(j) = totalv(j) + li_dbl(i, j)
            Next i
        Next j

        ' sortindex(j) names the word shown in output row j.
        Dim sortindex(k - 1) As Integer

        If rdbOutTotal.Checked Then                                     '観測度数の降順
            ' Sorts a copy so totalv keeps the original order that sortindex points into.
            ReDim bktotalv(k - 1)
            For j = 0 To k - 1
                bktotalv(j) = totalv(j)
            Next

            ' A return value of 1 is treated as failure.
            ret = Mutil.bubble_sort(k, bktotalv, sortindex, 1)          '大きい順にソートし、観測度数のインデックスを創る(下請け関数)

            If ret = 1 Then GoTo EventErr
        ElseIf rdbOutAlpha.Checked Then
            ReDim li(k - 1)
            For j = 0 To k - 1
                li(j) = header(j)
            Next
            ret = Mutil.str_bubble_sort(k, li, sortindex, 0)      '並びのインデックスを創る

            If ret = 1 Then GoTo EventErr
        End If

        '結果グリッドへの転送
        g_resgridrow = k            '行数のセット
        g_resgridcol = pn + 1       '列数のセット
        ' Row 0 and column 0 hold headings, so the grid has k + 1 rows and pn + 2 columns, with
        ' the total in the last column.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For i = 0 To pn - 1
            g_resgriddata(0, i + 1) = varname(i)
        Next

        g_resgriddata(0, pn + 1) = "Total"               '結果表示グリッドの見出しをセット

        For j = 0 To k - 1
            ' The word, its per-page counts and its total all come through the same sortindex
            ' entry, so a row stays consistent after sorting.
            g_resgriddata(j + 1, 0) = header(sortindex(j))
            For i = 0 To pn - 1
                g_resgriddata(j + 1, i + 1) = li_dbl(i, sortindex(j))
            Next i
            g_resgriddata(j + 1, pn + 1) = totalv(sortindex(j))
        Next j

        g_resgridautodecimal = False
        g_resgridcaption = "結果表示（" & Format(k, "") & "項目）"

        '既に開いている場合を考慮
        If Not IsNothing(g_frmResultGrid) Then
            ' Disposes any existing result window before its global reference is replaced.
            g_frmResultGrid.Dispose()
        End If
        '結果表示グリッドの作成
        g_frmResultGrid = New frmResultGrid

        Exit Sub
' Runtime errors also land here and show whatever g_message was last set, by default the generic
' data-creation message.
EventErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set()
    End Sub
End Class
