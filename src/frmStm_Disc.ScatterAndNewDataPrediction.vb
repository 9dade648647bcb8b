' Builds scatter-plot data and new-data predictions for the discriminant analysis form, passing
' everything through shared globals rather than parameters. The axis button checks the variable
' and group setup, derives the number of discriminant axes ndisc and fills both axis combo boxes.
' The scatter button reads those combos by SelectedIndex, so the axis button has to run first. The
' scatter button then rebuilds the group data, recomputes scores, fills g_resgraphdata with name,
' group, x and y columns, optionally standardizes or negates the axes, and opens a fresh graph
' form. The prediction button checks that a usable analysis exists, loads the new data, marks
' usable rows with set_use, and then scores and tabulates them with disp_zan_new.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Friend Class frmStm_Disc
    Inherits System.Windows.Forms.Form

	
    Private Sub cmdAxis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxis.Click
        ' 処理  :散布図，多重散布図を表示する軸の設定
        ' 注意  :散布図，多重散布図を表示する場合，最初にこの関数を実行して軸の設定を行っておくこと
        
		Dim datatype As Integer
		Dim rettn As Integer
        Dim i As Integer
		
        '散布図を表示する場合の設定
        If optData1.Checked Then
            ' Both layouts need at least two selected variables. In the grouped layout the
            ' selected variables are split evenly across the txtGroup groups, so 6 variables with
            ' 3 groups pass, while 6 with 4 groups fail because 6 Mod 4 = 2.
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ERR_PROC
            End If
            datatype = 0
        ElseIf optData2.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ERR_PROC
            End If
            gs_category = CInt(Val(txtGroup.Text))
            ' The zero test comes first, and OrElse short-circuits, so Mod is never evaluated with
            ' a zero group count here.
            If gs_category = 0 OrElse gs_pvarnumber Mod gs_category <> 0 Then
                g_message = "変数の数のエラーです。"
                GoTo ERR_PROC
            End If
            datatype = 1
        End If
        '(1)データをgs_data3に複写する
        rettn = stat_makegdata(datatype)
        If rettn = 1 Then
            GoTo ERR_PROC
        End If
        If gs_category < 2 Then
            g_message = "群の数が違います。"
            GoTo ERR_PROC
        End If
        '（2）軸の数の設定
        If gs_varnumber < gs_category Then
            ndisc = gs_varnumber
        Else
            ndisc = gs_category - 1
        End If

        If optScat1.Checked Then
            'まずコンボボックスをクリアしておく
            cmbAxis1.Items.Clear()
            cmbAxis2.Items.Clear()
            '表示可能変数リストをコンボボックスに表示する
            For i = 0 To gs_varnumber - 1
                cmbAxis1.Items.Add(gs_varname(i))
                cmbAxis2.Items.Add(gs_varname(i))
            Next i
            cmbAxis1.Text = gs_varname(0)
            cmbAxis2.Text = gs_varname(0)
        ElseIf optScat2.Checked Then
            '判別得点コンボボックスをクリアしておく
            If ndisc <= 1 Then
                ' Only the displayed text is blanked here; the item lists from an earlier run stay
                ' in the combos.
                g_message = "判別関数が２つ以上ないと設定できません。"
                cmbAxis1.Text = ""
                cmbAxis2.Text = ""
                GoTo ERR_PROC
            End If
            cmbAxis1.Items.Clear()
            cmbAxis2.Items.Clear()
            For i = 0 To ndisc - 1
                cmbAxis1.Items.Add("判別得点" & Format(i + 1))
                cmbAxis2.Items.Add("判別得点" & Format(i + 1))
            Next i
            ' The defaults are the first two scores, which always exist at this point because
            ' ndisc is at least 2.
            cmbAxis1.Text = "判別得点1"
            cmbAxis2.Text = "判別得点2"
        End If
        	
		Exit Sub
		
		ERR_PROC: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click
        '処理  : 散布図，多重散布図を行う
        '注意  : 散布図は層別データ（1個目の配列のレコードの群が同じであることが必要）
        '　　　　多重散布図は層別データ,非層別データ共に実行可能
		
        Dim datatype As Integer
        '散布図を表示
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim index As Integer
        Dim index1 As Integer
        Dim index2 As Integer
        Dim not_use_first As Integer

        On Error GoTo ERR_PROC
        ' This generic message is set first, so any runtime error caught by On Error shows it
        ' unless a later check has replaced it.
        g_message = "処理できません。"

        If optData1.Checked Then                           '散布図を表示する場合
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ERR_PROC
            End If
            datatype = 0
        ElseIf optData2.Checked Then                               '散布図を表示する場合
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ERR_PROC
            End If
            gs_category = CInt(Val(txtGroup.Text))
            If gs_pvarnumber Mod gs_category <> 0 Then
                g_message = "変数の数のエラーです。"
                GoTo ERR_PROC
            End If
            datatype = 1
        End If
        '(1)データをgs_data3に複写する
        Dim rettn As Integer

        rettn = stat_makegdata(datatype)
        If rettn = 1 Then
            GoTo ERR_PROC
        End If
        If gs_category < 2 Then
            g_message = "群の数が違います。"
            GoTo ERR_PROC
        End If
        '(2)判別得点を求める
        rettn = stat_setestdata()
        If rettn = 1 Then
            GoTo ERR_PROC
        End If
        rettn = set_covar()
        If rettn = 1 Then
            GoTo ERR_PROC
        End If
        rettn = set_cdisc()
        If rettn = 1 Then
            GoTo ERR_PROC
        End If
        rettn = set_cestval()
        If rettn = 1 Then
            GoTo ERR_PROC
        End If
        '(3)g_resgraphに判別得点をコピーする
        not_use_first = g_rownumber(g_currentpage) - gs_estnumber
        ' Row 0 holds headers. Column 0 is a record name, 1 the group label, 2 the x value and 3
        ' the y value.
        g_resgraphrow = ndata + gs_estnumber
        g_resgraphcol = 3
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        g_resgraphdata(0, 1) = "所属群"
        g_resgraphdata(0, 2) = cmbAxis1.Text
        g_resgraphdata(0, 3) = cmbAxis2.Text
        If optScat1.Checked Then
            If optData1.Checked Then
                k = 0
                index1 = cmbAxis1.SelectedIndex
                index2 = cmbAxis2.SelectedIndex
                For i = 0 To g_rownumber(g_currentpage) - 1
                    ' gs_vardata(0) is the group column and gs_vardata(n + 1) is the column of
                    ' variable n, matching the combo index offset. A row is kept only if all three
                    ' cells are filled, and it is written at its own grid position, so skipped
                    ' rows stay empty entries that later loops test with CStr(...) <> "".
                    If g_grid(g_currentpage, i + 1, gs_vardata(0)) <> "" And g_grid(g_currentpage, i + 1, gs_vardata(index1 + 1)) <> "" And g_grid(g_currentpage, i + 1, gs_vardata(index2 + 1)) <> "" Then
                        g_resgraphdata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                        g_resgraphdata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
                        g_resgraphdata(i + 1, 2) = g_grid(g_currentpage, i + 1, gs_vardata(index1 + 1))
                        g_resgraphdata(i + 1, 3) = g_grid(g_currentpage, i + 1, gs_vardata(index2 + 1))
                    End If
                Next i
                g_resgraphcaption = "多重散布図　" & gs_varname(index2) & "/" & gs_varname(index1)
            Else
                k = 0
                index1 = cmbAxis1.SelectedIndex
                index2 = cmbAxis2.SelectedIndex
                ' Grouped records are numbered consecutively across groups through k, and their
                ' record names are left blank.
                For i = 0 To gs_category - 1
                    For j = 0 To gs_recnumber(i) - 1
                        g_resgraphdata(k + 1, 0) = ""
                        g_resgraphdata(k + 1, 1) = gs_catname1(i)
                        g_resgraphdata(k + 1, 2) = gs_data3(i, j, index1)
                        g_resgraphdata(k + 1, 3) = gs_data3(i, j, index2)
                        k = k + 1
                    Next j
                Next i
                g_resgraphcaption = "多重散布図　" & gs_varname(index2) & "/" & gs_varname(index1)
            End If
        Else
            If ndisc <= 1 Then
                g_message = "判別関数が２つ以上ないと表示できません。"
                GoTo ERR_PROC
            End If
            If optData1.Checked Then
                index1 = cmbAxis1.SelectedIndex
                index2 = cmbAxis2.SelectedIndex
                k = 0
                For i = 0 To g_rownumber(g_currentpage) - 1
                    ' Rows whose name starts with "@" get "@" as their group label instead of the
                    ' grid value. Here eval is indexed by the grid row i.
                    If g_varselect(i) = 1 Or i >= not_use_first Then
                        g_resgraphdata(k + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                        If SLeft(g_grid(g_currentpage, i + 1, 0), 1) = "@" Then
                            g_resgraphdata(k + 1, 1) = "@"
                        Else
                            g_resgraphdata(k + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
                        End If
                        ' When standardizing, values stay unformatted so they are rounded only
                        ' once, after the transform below; otherwise they are rounded to three
                        ' decimals now.
                        If chkStandard.Checked Then
                            g_resgraphdata(k + 1, 2) = eval(index1, i)
                            g_resgraphdata(k + 1, 3) = eval(index2, i)
                        Else
                            g_resgraphdata(k + 1, 2) = Format(eval(index1, i), "0.000")
                            g_resgraphdata(k + 1, 3) = Format(eval(index2, i), "0.000")
                        End If
                        k = k + 1
                    End If
                Next i
            Else
                ' In the grouped case k walks the records group by group and indexes eval's second
                ' dimension in that order. k is reset on each pass of j, so every pass writes the
                ' same cells.
                For j = 0 To ndisc - 1
                    index1 = cmbAxis1.SelectedIndex
                    index2 = cmbAxis2.SelectedIndex
                    k = 0
                    For i = 0 To gs_category - 1
                        For index = 0 To gs_recnumber(i) - 1
                            g_resgraphdata(k + 1, 0) = gs_recname2(i, index)
                            g_resgraphdata(k + 1, 1) = gs_catname1(i)
                            If chkStandard.Checked Then
                                g_resgraphdata(k + 1, 2) = eval(index1, k)
                                g_resgraphdata(k + 1, 3) = eval(index2, k)
                            Else
                                g_resgraphdata(k + 1, 2) = Format(eval(index1, k), "0.000")
                                g_resgraphdata(k + 1, 3) = Format(eval(index2, k), "0.000")
                            End If
                            k = k + 1
                        Next index
                    Next i
                Next j
            End If
            If chkStandard.Checked Then
                g_resgraphcaption = "多重散布図　標準化得点" & Format(index2 + 1) & "/標準化得点" & Format(index1 + 1)
            Else
                g_resgraphcaption = "多重散布図　判別得点" & Format(index2 + 1) & "/判別得点" & Format(index1 + 1)
            End If
        End If
        ' Each axis is standardized using the mean and population variance of its filled cells,
        ' leaving out rows named with "@". The variance is the mean of squares minus the squared
        ' mean: for values 1, 2 and 3 the mean is 2, the variance is 14/3 - 4 ≈ 0.667 and the SD
        ' is ≈ 0.816, so 3 becomes 1.225.
        If chkStandard.Checked Then
            For j = 1 To 2
                Dim total As Double
                Dim vari As Double
                Dim count As Integer
                count = 0
                total = 0
                vari = 0
                For i = 0 To g_resgraphrow - 1
                    If CStr(g_resgraphdata(i + 1, j + 1)) <> "" And SLeft(g_resgraphdata(i + 1, 0), 1) <> "@" Then
                        total = total + g_resgraphdata(i + 1, j + 1)
                        vari = vari + g_resgraphdata(i + 1, j + 1) ^ 2
                        count = count + 1
                    End If
                Next
                total = total / count
                vari = vari / count - total ^ 2
                ' Unlike the averaging, this transform also applies to "@" rows, placing them on
                ' the scale of the other records.
                For i = 0 To g_resgraphrow - 1
                    If CStr(g_resgraphdata(i + 1, j + 1)) <> "" Then
                        g_resgraphdata(i + 1, j + 1) = Format((CDbl(g_resgraphdata(i + 1, j + 1)) - total) / vari ^ 0.5, "0.000")
                    End If
                Next
            Next j
        End If
        ' Negating flips the axis direction. Only filled cells are touched, so gaps stay empty.
        If chkRevx.Checked Then
            For i = 0 To g_resgraphrow - 1
                If CStr(g_resgraphdata(i + 1, 2)) <> "" Then g_resgraphdata(i + 1, 2) = -g_resgraphdata(i + 1, 2)
            Next
        End If
        If chkRevy.Checked Then
            For i = 0 To g_resgraphrow - 1
                If CStr(g_resgraphdata(i + 1, 3)) <> "" Then g_resgraphdata(i + 1, 3) = -g_resgraphdata(i + 1, 3)
            Next
        End If
        ' The graph settings are handed over through shared globals before the form is
        ' constructed, and any previous graph form is disposed and replaced.
        g_graphtype = 15
        g_integer(1) = 1
        g_integer(2) = 1
        g_double(0) = Val(txtStd.Text)
        g_string(0) = txtStd.Text
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New CAnalysis.frmResultGraph
        Exit Sub

ERR_PROC:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
	
    ''' <summary>
    ''' When the target is included, target is 1, so column 0, which then holds the group, is not
    ''' checked. A record is marked unusable as soon as any checked column is empty or non-numeric.
    ''' The function returns 0 on success, or 1 with g_message set if an error occurs.
    ''' </summary>
    Private Function set_use() As Integer
        '処理  : 個々のレコードを利用するかどうか調べる
        '       利用中なら1, 利用しないなら0を配列useにセット

        Dim i As Integer
        Dim index As Integer
        Dim rnum As Integer
        Dim target As Integer

        On Error GoTo ERR_PROC

        If chkTarget.Checked = False Then
            target = 0
        Else
            target = 1
        End If

        rnum = gs_recnumber(0)
        ReDim use(rnum - 1)
        For i = 0 To rnum - 1
            use(i) = 1
        Next
        For i = 0 To rnum - 1
            For index = target To gs_varnumber - 1
                If Not IsNumeric(gs_data(i, index)) Or CStr(gs_data(i, index)) = "" Then
                    use(i) = 0
                    Exit For
                End If
            Next index
        Next

        set_use = 0
        Exit Function

ERR_PROC:
        set_use = 1
        g_message = "レコードの利用の有無の設定に問題があります。(set_use)"
    End Function

	''' <summary>
	''' For each usable record it computes one linear score per group, bval(category, 0) -
	''' discval(category) plus the coefficient-weighted values, and takes the highest as the
	''' predicted group. It relies on use() from set_use and on bval, discval and discmethod from an
	''' earlier analysis run. Records marked unusable get empty result cells.
	''' </summary>
	Private Function disp_zan_new() As Integer
		'処理  :判別結果を表示する
		
		Dim var As Integer
		Dim category As Integer
		Dim maxunit As Double
		Dim nrow As Integer
		Dim posval() As Integer
		
        Dim ncorrect As Integer
        Dim ai As Integer
        Dim i As Integer
        Dim ztmp(,) As Double


        On Error GoTo ERR_PROC

        '(1)判別得点を求める
        nrow = gs_recnumber(0)
        ReDim ztmp(nrow - 1, gs_category - 1)
        ReDim posval(nrow - 1)

        For i = 0 To nrow - 1
            If use(i) = 1 Then
                ' The start value lies far below any real score, so the first group always becomes
                ' the initial maximum. The strict < keeps the earlier group on a tie.
                maxunit = -9.99999999e+99
                For category = 0 To gs_category - 1
                    If chkTarget.Checked = False Then
                        ztmp(i, category) = bval(category, 0) - discval(category)
                        For var = 0 To gs_varnumber - 1
                            ztmp(i, category) = ztmp(i, category) + bval(category, var + 1) * gs_data(i, var)
                        Next var
                    Else
                        ' With the target included, column 0 holds the group, so data column var
                        ' pairs with coefficient var from 1 upward. This keeps the same
                        ' coefficients as the branch above, where column var pairs with var + 1.
                        ztmp(i, category) = bval(category, 0) - discval(category)
                        For var = 1 To gs_varnumber - 1
                            ztmp(i, category) = ztmp(i, category) + bval(category, var) * gs_data(i, var)
                        Next var
                    End If
                    If maxunit < ztmp(i, category) Then
                        maxunit = ztmp(i, category)
                        posval(i) = category
                    End If
                Next category
            End If
        Next i

        If chkTarget.Checked = False Then                '目的変数を入れていない場合
            g_resgridrow = nrow
            If discmethod = 1 Then                      '群別でない場合
                g_resgridcol = 2
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                g_resgriddata(0, 1) = "判別得点"
                g_resgriddata(0, 2) = "判別群"
            ElseIf discmethod = 2 Then      '群別である場合
                g_resgridcol = gs_category + 1
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                For category = 0 To gs_category - 1
                    g_resgriddata(0, category + 1) = "判別得点" & Format(category + 1, "")
                Next category
                g_resgriddata(0, gs_category + 1) = "判別群"
            End If
            For i = 0 To nrow - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                If discmethod = 1 Then      '群別でない場合
                    If use(i) = 0 Then    '利用しないレコード
                        g_resgriddata(i + 1, 1) = ""
                        g_resgriddata(i + 1, 2) = ""
                    Else
                        ' For discmethod 1 a single score is shown: the first group's score minus
                        ' the second's. For example, 1.7 and 0.4 give 1.3.
                        g_resgriddata(i + 1, 1) = ztmp(i, 0) - ztmp(i, 1)
                        g_resgriddata(i + 1, 2) = gs_catname1(posval(i))
                    End If
                ElseIf discmethod = 2 Then      '群別である場合
                    If use(i) = 0 Then
                        For category = 0 To gs_category - 1
                            g_resgriddata(i + 1, category + 1) = ""
                        Next category
                        g_resgriddata(i + 1, gs_category + 1) = ""
                    Else
                        For category = 0 To gs_category - 1
                            g_resgriddata(i + 1, category + 1) = ztmp(i, category)
                        Next category
                        g_resgriddata(i + 1, gs_category + 1) = gs_catname1(posval(i))
                    End If
                End If
            Next i
        Else
            '新データを使う場合には，2列目にその値を入れておく（そのほうが多分便利）．後で並べて正解率も表示できる
            g_resgridrow = nrow
            If discmethod = 1 Then                      '群別でない場合
                g_resgridcol = 4
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                g_resgriddata(0, 1) = "所属群"
                g_resgriddata(0, 2) = "判別得点"
                g_resgriddata(0, 3) = "判別群"
            ElseIf discmethod = 2 Then      '群別である場合
                g_resgridcol = gs_category + 3
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                g_resgriddata(0, 1) = "所属群"
                For category = 0 To gs_category - 1
                    g_resgriddata(0, category + 2) = "判別得点" & Format(category + 1, "")
                Next category
                g_resgriddata(0, gs_category + 2) = "判別群"
            End If
            ncorrect = 0
            ai = 0
            For i = 0 To nrow - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                ' Column 1 carries the actual group from data column 0, so the actual and
                ' predicted groups sit side by side for the accuracy count.
                g_resgriddata(i + 1, 1) = gs_data(i, 0)
                If discmethod = 1 Then      '群別でない場合
                    If use(i) = 0 Then     '利用しないレコード
                        g_resgriddata(i + 1, 2) = ""
                        g_resgriddata(i + 1, 3) = ""
                    Else
                        g_resgriddata(i + 1, 2) = ztmp(i, 0) - ztmp(i, 1)
                        g_resgriddata(i + 1, 3) = gs_catname1(posval(i))
                    End If
                ElseIf discmethod = 2 Then      '群別である場合
                    If use(i) = 0 Then
                        For category = 0 To gs_category - 1
                            g_resgriddata(i + 1, category + 2) = ""
                        Next category
                        g_resgriddata(i + 1, gs_category + 2) = ""
                    Else
                        For category = 0 To gs_category - 1
                            g_resgriddata(i + 1, category + 2) = ztmp(i, category)
                        Next category
                        g_resgriddata(i + 1, gs_category + 2) = gs_catname1(posval(i))
                    End If
                End If
                ' The predicted group is always in column g_resgridcol - 1 for both layouts. Only
                ' rows with both an actual and a predicted group count, and unusable rows have an
                ' empty prediction, so they are excluded. For example, 8 matches out of 10 counted
                ' rows give 0.8 in row 1 of the extra column.
                If CStr(g_resgriddata(i + 1, 1)) <> "" And CStr(g_resgriddata(i + 1, g_resgridcol - 1)) <> "" Then
                    ai = ai + 1
                    If g_resgriddata(i + 1, 1) = g_resgriddata(i + 1, g_resgridcol - 1) Then  '所属群と予測群が一致していた場合
                        ncorrect = ncorrect + 1
                    End If
                End If
            Next i
            g_resgriddata(0, g_resgridcol) = "正解率"
            g_resgriddata(1, g_resgridcol) = ncorrect / ai
        End If
        g_resgridautodecimal = False
        g_resgridcaption = "新データの予測"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New CAnalysis.frmResultGrid
        If chkTarget.Checked Then
            ' The ranges given cover the score columns and the single accuracy cell, leaving the
            ' group labels and the predicted group unformatted.
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol - 2, "0.000")
            g_frmResultGrid.set_format(1, g_resgridcol, 1, g_resgridcol, "0.000")
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol - 1, "0.000")
        End If
        disp_zan_new = 0
        Exit Function

ERR_PROC:
        disp_zan_new = 1
        g_message = "結果表示に問題があります。(disp_zan_new)"

    End Function


    Private Sub cmdNewPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewPredict.Click
        Dim ret As Integer

        '判別関数を使った予測を行う
        On Error GoTo ERR_PROC

        g_message = "処理できません。"

        ' Prediction needs coefficients from an earlier run. discmethod also decides which table
        ' layout disp_zan_new builds.
        If discmethod = 0 Then
            g_message = "一度判別分析を実行して下さい。"
            GoTo ERR_PROC
        ElseIf discmethod = 3 Then
            g_message = "正準判別分析では使えません。"
            GoTo ERR_PROC
        End If

        'データの取得上の問題でエラーになる場合があり
        If optData2.Checked Then
            g_message = "群別データは利用できません。"
            GoTo ERR_PROC
        End If
        ret = stat_makedata(100)        '細工することで新規データ入力が可能
        If ret = 1 Then
            GoTo ERR_PROC
        End If
        ' The new data must match the analysed variable count: with org_varnumber 5, that means 4
        ' columns without the target and 5 with it, since the target then occupies column 0.
        If chkTarget.Checked = False Then    '目的変数を入れていない場合
            If gs_varnumber <> org_varnumber - 1 Then
                g_message = "変数の数が合っていません。"
                GoTo ERR_PROC
            End If
        ElseIf chkTarget.Checked Then    '目的変数を入れた場合には１つ多く入れておくと処理が面倒
            If gs_varnumber <> org_varnumber Then
                g_message = "変数の数が合っていません。"
                GoTo ERR_PROC
            End If
        End If
        ' set_use must run before disp_zan_new, because it sizes and fills the use array that the
        ' scoring loop reads.
        ret = set_use()
        If ret = 1 Then
            GoTo ERR_PROC
        End If
        ret = disp_zan_new()
        If ret = 1 Then
            GoTo ERR_PROC
        End If
        Exit Sub
ERR_PROC:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
