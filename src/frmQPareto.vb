' Builds a Pareto chart, a Pareto helper table, or a one- or two-way contingency table from the
' variables selected on the current sheet, and hands each to a separate result form. Each button
' handler picks a data source from the optData radio buttons and calls the Stat routines, which
' fill the shared gs_ arrays. It then copies values and labels out of those arrays and writes the
' finished result into the global g_resgraph or g_resgrid fields before it creates a new
' frmResultGraph or frmResultGrid. The chart handler and the helper-table handler use the same
' extraction, descending sort and handling of the "other" row, and differ only in the columns they
' compute. Option Compare Text makes every string = comparison in this file ignore case.
Option Compare Text
Public Class frmQPareto
    ''' <summary>
    ''' Attaches the form as an MDI child of g_frmMDIAnalysis and shows it right away, so
    ''' constructing it is enough to display it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        '子フォームを開く。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    '子Formのインスタンスを破棄する。
    Private Sub frmQPareto_Disposed(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global reference so that a Nothing check on g_frmQPareto tells other code the
        ' form is gone.
        g_frmQPareto = Nothing
    End Sub

    Private Sub frmQPareto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        ' Pins the form to the top-right of the MDI parent, 25 pixels in from the right edge; for
        ' example, a parent 1000 wide and a form 300 wide give Left = 675.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    ''' <summary>
    ''' Draws a Pareto chart: values sorted in descending order, with any "other" row forced to the
    ''' end, paired with a cumulative ratio that ends at 1.
    ''' </summary>
    Private Sub cmdPareto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPareto.Click
        ' Any runtime error, array bounds included, jumps to ErrorHandler; the generic message is
        ' set first so such errors still show text, and each validation branch overwrites it
        ' before jumping.
        On Error GoTo ErrorHandler
        g_message = "処理できません。"
        Dim n As Integer
        Dim startpoint, datanumber As Integer
        Dim x(), y(,), mdata(), total, sum As Double
        Dim i, j, k, exceptionpoint, number As Integer
        ReDim x(0)
        Dim val_sub() As Integer
        Dim recname() As String
        ReDim recname(0)
        Dim mname(), pname() As String
        '////////////////////////////////////////////////////////////////////
        '   変数の数、領域
        '////////////////////////////////////////////////////////////////////
        If optData1.Checked = True Then
            '１次元分割データから
            Dim startrecord As Integer
            ' On a single-column sheet the selection is forced to column 1, so the user need not
            ' pick one; otherwise exactly one selected variable is required.
            If g_colnumber(g_currentpage) = 1 Then
                '１列の時
                ReDim gs_pvardata(0)
                gs_pvarnumber = 1
                gs_pvardata(0) = 1
            Else
                If gs_pvarnumber <> 1 Then
                    g_message = "変数を１つ選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If

            startrecord = 4
            '変数の値にも入る
            n = Stat.stat_makedata(startrecord)
            ' The Stat routines report failure by returning 1, and the handler stops there.
            If n = 1 Then GoTo ErrorHandler
            ' gs_recnumber(0) gives the record count; each record's label and first-column value
            ' become one bar.
            number = gs_recnumber(0)
            datanumber = number
            ReDim x(datanumber - 1)
            ReDim recname(datanumber - 1)
            For i = 0 To number - 1
                recname(i) = gs_recname1(i)
                x(i) = gs_data(i, 0)
            Next i
        Else
            If optData2.Checked = True Then
                '1次元分割表から
                If g_colnumber(g_currentpage) = 1 Then
                    '１列の時
                    ReDim gs_pvardata(0)
                    gs_pvarnumber = 1
                    gs_pvardata(0) = 1
                Else
                    If gs_pvarnumber <> 1 Then
                        g_message = "変数を１つ選んで下さい。"
                        GoTo ErrorHandler
                    End If
                End If


                startpoint = 2
                '変数の値にも入る
                n = Stat.stat_makedata(startpoint)
                If n = 1 Then GoTo ErrorHandler
                startpoint = 0
                datanumber = 1
                ' After this call, gs_cat(0) holds the category count, gs_catname(0, i) the names
                ' and gs_catdata(i, 0) the frequencies read below.
                n = Stat.stat_setcategory(startpoint, datanumber)

                If n = 1 Then GoTo ErrorHandler
                number = gs_cat(0)
                datanumber = number
                ReDim x(datanumber - 1)
                ReDim recname(datanumber - 1)
                For i = 0 To number - 1
                    recname(i) = gs_catname(0, i)
                    x(i) = gs_catdata(i, 0)
                Next i
            Else
                If optData3.Checked = True Then
                    '先頭列で群分け
                    If gs_pvarnumber <> 2 Then
                        g_message = "変数を２つ選んで下さい。"
                        GoTo ErrorHandler
                    End If
                    datanumber = 0
                    n = Stat.stat_makedata(datanumber) 'ダミーも除く
                    If n = 1 Then GoTo ErrorHandler
                    ' stat_primary groups the records; each group's total becomes one bar,
                    ' labelled with gs_varname.
                    n = Stat.stat_primary() '群分け
                    If n = 1 Then GoTo ErrorHandler
                    datanumber = gs_varnumber
                    ReDim x(datanumber - 1)
                    ReDim recname(datanumber - 1)
                    For i = 0 To gs_varnumber - 1
                        recname(i) = gs_varname(i)
                        x(i) = gs_prim(i).total
                    Next i
                Else
                    If optData4.Checked = True Then
                        '主データを合計して群別で
                        If g_colnumber(g_currentpage) = 1 Then
                            '１列の時
                            ReDim gs_pvardata(0)
                            gs_pvarnumber = 1
                            gs_pvardata(0) = 1
                        Else
                            ' Unlike the other sources, this one accepts any number of selected
                            ' variables from one upward.
                            If gs_pvarnumber < 1 Then
                                g_message = "変数を選んで下さい。"
                                GoTo ErrorHandler
                            End If
                        End If
                        datanumber = 3
                        n = Stat.stat_makedata(datanumber)
                        If n = 1 Then GoTo ErrorHandler
                        n = Stat.stat_primary() '群分け
                        If n = 1 Then GoTo ErrorHandler
                        datanumber = gs_varnumber
                        ReDim x(datanumber - 1)
                        ReDim recname(datanumber - 1)
                        For i = 0 To gs_varnumber - 1
                            recname(i) = gs_varname(i)
                            x(i) = gs_prim(i).total
                        Next i
                    End If
                End If
            End If
        End If

        '////////////////////////////////////////////////////////////////////
        '   ソート後、その他を外す。降順並び
        '////////////////////////////////////////////////////////////////////
        ReDim mdata(datanumber - 1), mname(datanumber - 1), val_sub(datanumber - 1)
        ' k counts the entries kept for sorting and later becomes the number of output rows.
        k = 0
        '「その他」「他」「ELSE」を継続変数では外しておく
        exceptionpoint = -1
        For i = 0 To datanumber - 1
            ' Matching entries are kept out of the sort. If several match, exceptionpoint holds
            ' only the last one, so only that entry is appended and the others are dropped. Under
            ' Option Compare Text, "else" and "Else" also match.
            If recname(i) = "その他" Or recname(i) = "他" Or UCase(recname(i)) = "ELSE" Then
                exceptionpoint = i
            Else
                mdata(k) = x(i)
                mname(k) = recname(i)
                k = k + 1
            End If
        Next i

        startpoint = 1 '降順
        ' Sorts the first k values in descending order. The code then reads mdata as sorted in
        ' place and val_sub(i) as the pre-sort position it uses to fetch the matching label from
        ' mname.
        n = Mutil.bubble_sort(k, mdata, val_sub, startpoint)  'ソート後
        If n = 1 Then GoTo ErrorHandler
        ' The array is sized to datanumber rather than k, which leaves a slot for the appended
        ' "other" row. Column 0 holds the value and column 1 the cumulative ratio.
        ReDim y(datanumber - 1, 1), pname(datanumber - 1)
        For i = 0 To k - 1
            y(i, 0) = mdata(i) 'この中に「その他」は入っていない
            pname(i) = mname(val_sub(i))
        Next i
        '「その他」「他」「ELSE」があれば最後にくっつける
        If exceptionpoint >= 0 Then
            ' The "other" row is appended after sorting, so it comes last whatever its size.
            y(k, 0) = x(exceptionpoint)
            pname(k) = recname(exceptionpoint)
            k = k + 1
        End If

        '////////////////////////////////////////////////////////////////////
        '   パレート図
        '////////////////////////////////////////////////////////////////////
        sum = 0
        ' The sum includes the "other" row, so the last cumulative ratio is exactly 1.
        For i = 0 To k - 1
            sum = sum + y(i, 0) '値の総和 
        Next i

        total = 0
        For i = 0 To k - 1
            total = total + y(i, 0) '値の総和 累積値
            ' Example: A=50, B=30, その他=5, C=15 sort to 50, 30, 15, then 5; sum=100, and the ratios
            ' are 0.5, 0.8, 0.95 and 1.0. If every value is zero, sum is 0 and Double division
            ' gives NaN rather than raising an error.
            y(i, 1) = total / sum 'パレート率
        Next i

        g_resgraphcaption = "パレート図"
        g_graphtype = 17
        g_resgraphrow = k
        g_resgraphcol = 2
        ' Upper bounds are inclusive, so row 0 holds the column headers, column 0 the names, and
        ' data fill rows 1 to k.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "値"
        g_resgraphdata(0, 2) = "累積比率"

        For i = 0 To g_resgraphrow - 1
            g_resgraphdata(i + 1, 0) = pname(i)
        Next i

        For i = 0 To g_resgraphrow - 1
            For j = 0 To g_resgraphcol - 1
                g_resgraphdata(i + 1, j + 1) = y(i, j)
            Next j
        Next i

        ' Only one result graph form is kept: any previous instance is disposed before a new one
        ' is assigned, after the globals above are complete.
        If Not IsNothing(g_frmResultGraph) Then Call g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Creates the settings form and stores it in the global reference; any earlier instance is not
    ''' disposed here.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub

    ''' <summary>
    ''' Builds the Pareto helper table from the same data as the chart, adding each row's share,
    ''' running total and cumulative share.
    ''' </summary>
    Private Sub cmdPData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPData.Click
        On Error GoTo ErrorHandler
        g_message = "処理できません。"
        Dim n As Integer
        Dim startpoint, datanumber As Integer
        Dim x(), y(,), mdata(), total, sum As Double
        Dim i, j, k, exceptionpoint, number As Integer
        ReDim x(0)
        Dim val_sub() As Integer
        Dim recname() As String
        ReDim recname(0)
        Dim mname(), pname() As String
        '////////////////////////////////////////////////////////////////////
        '   変数の数、領域
        '////////////////////////////////////////////////////////////////////
        If optData1.Checked = True Then
            '１次元分割データから
            Dim startrecord As Integer
            If g_colnumber(g_currentpage) = 1 Then
                '１列の時
                ReDim gs_pvardata(0)
                gs_pvarnumber = 1
                gs_pvardata(0) = 1
            Else
                If gs_pvarnumber <> 1 Then
                    g_message = "変数を１つ選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If

            startrecord = 4
            '変数の値にも入る
            n = Stat.stat_makedata(startrecord)
            If n = 1 Then GoTo ErrorHandler
            number = gs_recnumber(0)
            datanumber = number
            ReDim x(datanumber - 1)
            ReDim recname(datanumber - 1)
            For i = 0 To number - 1
                recname(i) = gs_recname1(i)
                x(i) = gs_data(i, 0)
            Next i
        Else
            If optData2.Checked = True Then
                '1次元分割表から
                If g_colnumber(g_currentpage) = 1 Then
                    '１列の時
                    ReDim gs_pvardata(0)
                    gs_pvarnumber = 1
                    gs_pvardata(0) = 1
                Else
                    If gs_pvarnumber <> 1 Then
                        g_message = "変数を１つ選んで下さい。"
                        GoTo ErrorHandler
                    End If
                End If


                startpoint = 2
                '変数の値にも入る
                n = Stat.stat_makedata(startpoint)
                If n = 1 Then GoTo ErrorHandler
                startpoint = 0
                datanumber = 1
                n = Stat.stat_setcategory(startpoint, datanumber)

                If n = 1 Then GoTo ErrorHandler
                number = gs_cat(0)
                datanumber = number
                ReDim x(datanumber - 1)
                ReDim recname(datanumber - 1)
                For i = 0 To number - 1
                    recname(i) = gs_catname(0, i)
                    x(i) = gs_catdata(i, 0)
                Next i
            Else
                If optData3.Checked = True Then
                    '先頭列で群分け
                    If gs_pvarnumber <> 2 Then
                        g_message = "変数を２つ選んで下さい。"
                        GoTo ErrorHandler
                    End If
                    datanumber = 0
                    n = Stat.stat_makedata(datanumber) 'ダミーも除く
                    If n = 1 Then GoTo ErrorHandler
                    n = Stat.stat_primary() '群分け
                    If n = 1 Then GoTo ErrorHandler
                    datanumber = gs_varnumber
                    ReDim x(datanumber - 1)
                    ReDim recname(datanumber - 1)
                    For i = 0 To gs_varnumber - 1
                        recname(i) = gs_varname(i)
                        x(i) = gs_prim(i).total
                    Next i
                Else
                    If optData4.Checked = True Then
                        '主データを合計して群別で
                        If g_colnumber(g_currentpage) = 1 Then
                            '１列の時
                            ReDim gs_pvardata(0)
                            gs_pvarnumber = 1
                            gs_pvardata(0) = 1
                        Else
                            If gs_pvarnumber < 1 Then
                                g_message = "変数を選んで下さい。"
                                GoTo ErrorHandler
                            End If
                        End If
                        datanumber = 3
                        n = Stat.stat_makedata(datanumber)
                        If n = 1 Then GoTo ErrorHandler
                        n = Stat.stat_primary() '群分け
                        If n = 1 Then GoTo ErrorHandler
                        datanumber = gs_varnumber
                        ReDim x(datanumber - 1)
                        ReDim recname(datanumber - 1)
                        For i = 0 To gs_varnumber - 1
                            recname(i) = gs_varname(i)
                            x(i) = gs_prim(i).total
                        Next i
                    End If
                End If
            End If
        End If

        '////////////////////////////////////////////////////////////////////
        '   ソート後、その他を外す。降順並び
        '////////////////////////////////////////////////////////////////////
        ReDim mdata(datanumber - 1), mname(datanumber - 1), val_sub(datanumber - 1)
        k = 0
        '「その他」「他」「ELSE」を継続変数では外しておく
        exceptionpoint = -1
        For i = 0 To datanumber - 1
            If recname(i) = "その他" Or recname(i) = "他" Or UCase(recname(i)) = "ELSE" Then
                exceptionpoint = i
            Else
                mdata(k) = x(i)
                mname(k) = recname(i)
                k = k + 1
            End If
        Next i

        startpoint = 1 '降順
        n = Mutil.bubble_sort(k, mdata, val_sub, startpoint)  'ソート後
        If n = 1 Then GoTo ErrorHandler
        ' Four columns: value, share of the total, running total and cumulative share.
        ReDim y(datanumber - 1, 3), pname(datanumber - 1)
        For i = 0 To k - 1
            y(i, 0) = mdata(i) 'この中に「その他」は入っていない
            pname(i) = mname(val_sub(i))
        Next i
        '「その他」「他」「ELSE」があれば最後にくっつける
        If exceptionpoint >= 0 Then
            y(k, 0) = x(exceptionpoint)
            pname(k) = recname(exceptionpoint)
            k = k + 1
        End If

        '////////////////////////////////////////////////////////////////////
        '   パレート図補助表
        '////////////////////////////////////////////////////////////////////
        sum = 0
        For i = 0 To k - 1
            sum = sum + y(i, 0) '値の総和 
        Next i

        total = 0
        For i = 0 To k - 1
            total = total + y(i, 0) '値の総和 累積値
            ' Example with 50, 30, 15, 5 (sum 100): the second row gets a share of 0.3, a running
            ' total of 80 and a cumulative share of 0.8.
            y(i, 1) = y(i, 0) / sum '度数の比率
            y(i, 2) = total         '累積値
            y(i, 3) = total / sum   '累積比率
        Next i

        g_resgridcaption = "パレート図補助表"
        g_resgridrow = k
        g_resgridcol = 4
        ' As with the graph, row 0 holds the headers and column 0 the names, so the array spans
        ' k+1 rows and 5 columns.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "値"
        g_resgriddata(0, 2) = "比率(%)"
        g_resgriddata(0, 3) = "累積値"
        g_resgriddata(0, 4) = "累積比率(%)"

        For i = 0 To g_resgridrow - 1
            g_resgriddata(i + 1, 0) = pname(i)
        Next i

        For i = 0 To g_resgridrow - 1
            For j = 0 To g_resgridcol - 1
                If j = 1 Or j = 3 Then
                    ' Both ratio columns (j=1 and j=3) are scaled to percent with two decimals, so
                    ' 0.8 becomes "80.00"; the value and running-total columns use general
                    ' formatting.
                    g_resgriddata(i + 1, j + 1) = Format(y(i, j) * 100, "0.00")
                Else
                    g_resgriddata(i + 1, j + 1) = Format(y(i, j), "")
                End If
            Next j
        Next i

        ' Any previous result grid is disposed, then a new one is created once g_resgriddata is
        ' filled.
        If Not IsNothing(g_frmResultGrid) Then Call g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the frequency table of one selected variable, or the cross table of two, using every
    ''' category.
    ''' </summary>
    Private Sub cmdCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCont.Click
        On Error GoTo ErrorHandler
        g_message = "分割表の作成に問題があります。"
        ' The check uses the number of selected variables; the layout below branches on
        ' gs_varnumber as left by the Stat calls.
        If (gs_pvarnumber <> 1) And (gs_pvarnumber <> 2) Then
            g_message = "変数を１つか２つ選んで下さい。"
            GoTo ErrorHandler
        End If
        Dim i, j, n As Integer
        Dim valx() As Integer
        Dim valy() As Integer
        Dim caption As String
        '////////////////////////////////////////////////////////////////////
        '   縦書き分割表
        '////////////////////////////////////////////////////////////////////
        Dim startpoint As Integer
        startpoint = 4
        n = Stat.stat_makedata(startpoint)
        If n = 1 Then GoTo ErrorHandler
        '全てのカテゴリー
        startpoint = 0
        n = 1
        ' The literal 1 passed here matches the second argument used by the other handlers, and n
        ' is then overwritten with the result code.
        n = Stat.stat_setcategory(startpoint, n)
        If n = 1 Then GoTo ErrorHandler
        ' gs_cat(0) is the category count of the first variable and gs_cat(1) that of the second;
        ' the arrays hold per-category totals.
        ReDim valx(gs_cat(0) - 1), valy(gs_cat(1) - 1)

        For i = 1 To gs_cat(0)
            valx(i - 1) = 0
        Next i
        For i = 1 To gs_cat(1)
            valy(i - 1) = 0
        Next i
        n = 0
        ' valx gathers the totals for each first-variable category, valy those for each
        ' second-variable category, and n the grand total.
        For i = 1 To gs_cat(0)
            For j = 1 To gs_cat(1)
                valx(i - 1) = valx(i - 1) + gs_catdata(i - 1, j - 1)
                valy(j - 1) = valy(j - 1) + gs_catdata(i - 1, j - 1)
                n = n + gs_catdata(i - 1, j - 1)
            Next j
        Next i

        If gs_varnumber = 1 Then
            g_resgridcaption = "１次元分割表"
            ' For one variable, the row count is the category count and the column count comes
            ' from gs_cat(1); only column 1 ("度数") is written below.
            g_resgridrow = gs_cat(0)
            g_resgridcol = gs_cat(1)
        Else
            g_resgridcaption = "２次元分割表"
            ' For two variables the table is transposed: rows follow the second variable's
            ' categories and columns the first's.
            g_resgridrow = gs_cat(1)
            g_resgridcol = gs_cat(0)
        End If
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        If gs_varnumber = 1 Then
            g_resgriddata(0, 1) = "度数"
        Else
            caption = gs_varname(0) & ":"
            For i = 1 To gs_cat(0)
                g_resgriddata(0, i) = caption & gs_catname(0, i - 1)
            Next i
        End If

        If gs_varnumber = 1 Then
            caption = gs_varname(0) & ":"
            For i = 1 To gs_cat(0)
                g_resgriddata(i, 0) = caption & gs_catname(0, i - 1)
                ' Each row label is "variable:category", followed by that category's frequency
                ' from gs_catdata(i-1, 0).
                g_resgriddata(i, 1) = Format(gs_catdata(i - 1, 0), "")
            Next i
        Else
            If gs_varnumber = 2 Then
                caption = gs_varname(1) & ":"
                For i = 1 To gs_cat(1)
                    g_resgriddata(i, 0) = caption & gs_catname(1, i - 1)
                    For j = 1 To gs_cat(0)
                        ' Indices are swapped to match the transposed layout. For example, with
                        ' first-variable categories a1 and a2 and second-variable categories b1,
                        ' b2 and b3, cell (1, 2) gets gs_catdata(1, 0), the count for a2 with b1.
                        g_resgriddata(i, j) = Format(gs_catdata(j - 1, i - 1), "")
                    Next j
                Next i
            End If
        End If
        ' Any previous result grid is replaced in the same way as in the helper-table handler.
        If Not IsNothing(g_frmResultGrid) Then Call g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
ErrorHandler:
        ' The current g_message is shown here, either the default or a more specific one set above.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
