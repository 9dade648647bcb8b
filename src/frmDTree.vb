' Evaluates a decision tree held as a node table in the shared array gr_data and moves that table
' between the graphic editor, the grid editor and the result text window. Rows and columns 1 to
' gr_rownumber are nodes, and a non-empty cell (i, j) is an edge from node i to node j. Column
' gr_rownumber+1 holds a node flag, and set_value writes each computed node value to column
' gr_rownumber+7. cmdRun and cmdToGraph both load gr_data, resize schance and svalue, find the
' root and call set_value. disp_value then reads the stored values to print the reasoning, or
' cmdToGraph writes the results back into the graphic editor.
Option Compare Text
Option Strict Off
Option Explicit On
'' 意思決定分析
Public Class frmDTree
    ''' <summary>
    ''' Holds one entry per node row (0-based), written by set_value: the label of the chosen child
    ''' for a flag 6 node, "定数" for a constant, "" for a sum node, and Nothing for rows never
    ''' evaluated.
    ''' </summary>
    Dim schance() As String ' 該当の項目名
    ''' <summary>
    ''' Holds the value set_value computed for each node row; it is resized before each run because
    ''' set_value indexes it by row.
    ''' </summary>
    Dim svalue() As Double  ' 該当の値

    Public Sub New()
        MyBase.New()
        'フォーム デザイナでのフォーム作成をサポートするために必要です。
        InitializeComponent()
        ' Constructing the form is enough to show it, as an MDI child of the shared analysis
        ' window.
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    Private Sub frmDTree_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the shared reference so it no longer points at a disposed form.
        g_frmDTree = Nothing ' インスタンス解放
    End Sub

    Private Sub frmDTree_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top right of the parent window, with a 25-pixel margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdGEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGEdit.Click
        'グラフィックエディタを開く
        On Error GoTo ERR_HANDLER
        g_message = "グラフィックエディタが開けません。"
        Dim retpress As Integer
        ' Asks for confirmation only when an editor already exists, because that editor and its
        ' drawing are replaced.
        If Not IsNothing(g_frmGraphEdit) Then
            retpress = MsgBox("現在のグラフィックデータは破棄されます。よろしいですか？", MsgBoxStyle.OkCancel)
            If retpress = MsgBoxResult.Cancel Then Exit Sub
        End If
        gr_buttonmode = 4
        ' Disposes the old editor before creating the new one, so the shared variable refers to a
        ' single live editor.
        If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose() '一旦閉じる
        g_frmGraphEdit = New frmGraphEdit
Exit Sub
ERR_HANDLER:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub cmdGInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGInput.Click
        'グラフィックデータなのでもう一度計算の計算をしてグリッドエディタへ読み込む
        On Error GoTo ERR_HANDLER
        g_message = "グラフィックデータが読めません。"
        Dim retpress As Integer
        ' On a single-line If, every statement after Then belongs to it, so with no editor open
        ' the prompt is skipped and the next line reports the problem.
        If Not IsNothing(g_frmGraphEdit) Then retpress = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel) : If retpress = MsgBoxResult.Cancel Then Exit Sub
        If IsNothing(g_frmGraphEdit) Then MsgBox("グラフィックエディタが開いていません。", MsgBoxStyle.Exclamation) : Exit Sub

        ' set_gdata refreshes gr_data from the drawing before the table is read.
        g_frmGraphEdit.set_gdata()
        Dim retcheck As Integer
        Dim i, j As Integer
        Dim gmat(gr_rownumber - 1, gr_rownumber - 1) As Integer
        Dim gset(,) As String
        ReDim gset(gr_rownumber, gr_colnumber)
        '接続に対して整合チェック
        Dim glevel(gr_rownumber - 1) As Integer ' 階層
        ' Row and column 0 of gr_data hold labels, so node i sits at index i+1; gmat(i, j) = 1
        ' marks an edge from node i to node j.
        For i = 0 To gr_rownumber - 1
            For j = 0 To gr_rownumber - 1
                If gr_data(i + 1, j + 1) <> "" Then
                    gmat(i, j) = 1
                Else
                    gmat(i, j) = 0
                End If
            Next
        Next
        ' 有向グラフで正しいものか調べ、階層化
        retcheck = Mutil.set_hierarchy(gr_rownumber, gmat, glevel)

        ' set_hierarchy returns 1 when the graph fails its check, and the user then sees the
        ' load-failure message.
        If retcheck = 1 Then GoTo ERR_HANDLER

        ' データを作成（セット）
        For i = 0 To gr_rownumber - 1
            ' glevel(i) is the original node placed at position i; for example, glevel = {2, 0, 1}
            ' puts node 2 first in both the row and the column headers.
            gset(i + 1, 0) = gr_data(glevel(i) + 1, 0)
            gset(0, i + 1) = gr_data(0, glevel(i) + 1)
        Next i

        ' Columns after the node columns are not nodes, so they keep their original order.
        For j = gr_rownumber To gr_colnumber - 1
            gset(0, j + 1) = gr_data(0, j + 1)
        Next j

        For i = 0 To gr_rownumber - 1
            For j = 0 To gr_rownumber - 1  ' 基準に相当するもの
                ' Both indices are permuted, so each edge keeps the same endpoints after
                ' reordering.
                gset(i + 1, j + 1) = gr_data(glevel(i) + 1, glevel(j) + 1)
            Next j
            For j = gr_rownumber To gr_colnumber - 1 ' 要因に相当するもの
                gset(i + 1, j + 1) = gr_data(glevel(i) + 1, j + 1)
            Next j
        Next i

        ' If the grid editor is not open, this call raises an error and control goes to the
        ' handler. gset(0, 0) is left unset.
        g_frmGridEdit.set_org()
        LPSimplex.set_currentgrid(gr_rownumber, gr_colnumber, gset)
Exit Sub
ERR_HANDLER:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub cmdGOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGOutput.Click
        'グリッドデータなのでグラフィックエディタへデータを出力する
        On Error GoTo ERR_HANDLER
        g_message = "このデータではグラフィックエディタへの出力はできません。(cmdGOutput)"

        Dim i, j As Integer
        Dim retsub, retpress As Integer
        retpress = MsgBox("グリッドデータをグラフィック出力します。よろしいですか。", MsgBoxStyle.OkCancel)
        If retpress = MsgBoxResult.Cancel Then Exit Sub
        ' A square page has no columns beyond the node columns and so no flag column. A 5×5 page
        ' is rejected, while a 5×12 page is accepted.
        If g_rownumber(g_currentpage) = g_colnumber(g_currentpage) Then GoTo ERR_HANDLER
        gr_rownumber = g_rownumber(g_currentpage)
        gr_colnumber = g_colnumber(g_currentpage)
        ' ReDim discards the previous table; bounds are inclusive so that index 0 can hold the
        ' headers.
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For i = 0 To gr_rownumber
            For j = 0 To gr_colnumber
                gr_data(i, j) = g_grid(g_currentpage, i, j)
            Next j
        Next i
        'グラフィックエディタ起動 
        gr_buttonmode = 4
        If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose() '一旦閉じる
        g_frmGraphEdit = New frmGraphEdit
        ' set_pgdata builds the drawing from gr_data and returns 1 on failure.
        retsub = g_frmGraphEdit.set_pgdata()
        If retsub = 1 Then GoTo ERR_HANDLER
Exit Sub
ERR_HANDLER:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Computes a node's value recursively from its flag. A flag 9 node takes its label as the
    ''' value. A flag 6 node takes the largest edge-number-plus-child value. A flag 17 node takes
    ''' the sum of edge number times child value. Example: a flag 6 node has edges "x;10" to a
    ''' constant 5 and "y;-2" to a sum node. The sum node has edges "p;0.3" to constant 100 and
    ''' "q;0.7" to constant 0, so it gives 30. The candidates are then 15 and 28, and the node picks
    ''' y with 28.
    ''' </summary>
    Private Function set_value(ByVal row As Integer) As Double
        On Error GoTo ERR_HANDLER
        'フラグにより再帰
        Dim j, k As Integer
        Dim sval1, sval2, sval3 As Double ' 計算値
        Dim ssp As Integer

        ' Nodes with any other flag return 0 and write nothing.
        Dim rtn As Double = 0
        ' CDbl raises on a blank or non-numeric flag, which sends the call to the handler and
        ' returns the sentinel value.
        If CDbl(gr_data(row + 1, gr_rownumber + 1)) = 9 Then 'フラグが定数
            gr_data(row + 1, gr_rownumber + 7) = gr_data(row + 1, 0) '右計算に値
            ' Val reads only a leading number, so a label of "12abc" gives 12 and a non-numeric
            ' label gives 0.
            svalue(row) = Val(gr_data(row + 1, 0))
            schance(row) = "定数"
            rtn = Val(gr_data(row + 1, 0))
        ElseIf CDbl(gr_data(row + 1, gr_rownumber + 1)) = 6 Then 'フラグが　期待値
            'rownumberは選択肢の数
            k = 0   '選択された選択肢
            ' With no outgoing edges, the value stays -1e20 and k stays 0.
            sval3 = -1 * (10 ^ 20)  '選択肢の比較に使うので基本値は非常に小さい値
            For j = 0 To gr_rownumber - 1
                If gr_data(row + 1, j + 1) <> "" Then
                    Dim sg$
                    sg = gr_data(row + 1, j + 1)
                    ' For "x;10", InStrRev returns 2 and the 2 characters after it give 10. With
                    ' no ';', ssp is 0 and the whole cell is read.
                    ssp = InStrRev(sg, ";")
                    sval1 = Val(SRight(sg, Len(sg) - ssp))
                    sval2 = set_value(j)
                    ' A child that failed returns the sentinel 1e-12, which is passed up through
                    ' every level to the caller.
                    If sval2 = 0.000000000001 Then GoTo ERR_HANDLER
                    sval2 = sval1 + sval2
                    ' The strict comparison keeps the earliest column when candidates tie.
                    If sval3 < sval2 Then sval3 = sval2 : k = j '候補の中から最大値
                End If
            Next j
            gr_data(row + 1, gr_rownumber + 7) = Format(sval3, "0.000") ' 右計算に値
            svalue(row) = sval3
            If CDbl(gr_data(k + 1, gr_rownumber + 1)) = 9 Then
                schance(row) = "定数"
            Else
                schance(row) = gr_data(k + 1, 0)
            End If
            rtn = sval3

        ElseIf CDbl(gr_data(row + 1, gr_rownumber + 1)) = 17 Then 'フラグが　和
            'rownumberは選択肢の数
            sval3 = 0
            For j = 0 To gr_rownumber - 1 'グリッドから値の取得は期待値と同じ
                If gr_data(row + 1, j + 1) <> "" Then
                    Dim sg$
                    sg = gr_data(row + 1, j + 1)
                    ssp = InStrRev(sg, ";")
                    sval1 = Val(SRight(sg, Len(sg) - ssp))
                    sval2 = set_value(j)
                    If sval2 = 0.000000000001 Then GoTo ERR_HANDLER
                    ' Weights each child by its edge number; for example, 0.3 × 100 + 0.7 × 0 =
                    ' 30.
                    sval3 = sval3 + sval1 * sval2 '足し算
                End If
            Next j
            gr_data(row + 1, gr_rownumber + 7) = Format(sval3, "0.000") ' 右計算に値
            svalue(row) = sval3
            schance(row) = ""
            rtn = sval3

        End If
        Return rtn
ERR_HANDLER:
        ' This point is reached only through an error, because the normal path returns earlier;
        ' the caller checks for the sentinel.
        set_value = 0.000000000001
        g_message = "値の設定ができません。"
    End Function

    ''' <summary>
    ''' Prints the reasoning for every option node. Child values are read from column
    ''' gr_rownumber+7, so set_value must run first. Any error stops printing and is passed to the caller.
    ''' </summary>
    Private Sub disp_value()
        On Error GoTo ERR_HANDLER
        Dim i, j As Integer
        Dim sval1, sval2, sval3, sval4 As Double ' 計算値
        Dim ssp As Integer
        ' Prints every flag 6 row in row order, whether or not it is reachable from the root.
        For i = 0 To gr_rownumber - 1
            If CDbl(gr_data(i + 1, gr_rownumber + 1)) = 6 Then   'フラグが　期待値
                'rownumberは選択肢の数
                Dim sg$  '表示する文字列
                Dim sv1, sv2 As String
                Dim k As Integer
                k = 0   '選択された選択肢
                sval3 = -1 * (10 ^ 20)  '選択肢の比較に使うので基本値は非常に小さい値

                resprint(gr_data(i + 1, 0) & " において")
                For j = 0 To gr_rownumber - 1
                    If gr_data(i + 1, j + 1) <> "" Then

                        sg = gr_data(i + 1, j + 1)
                        ssp = InStrRev(sg, ";")
                        sval1 = Val(SRight(sg, Len(sg) - ssp))
                        ' Reuses the child value that set_value stored instead of recomputing it.
                        sval2 = Val(gr_data(j + 1, gr_rownumber + 7))
                        sval4 = sval1 + sval2
                        sv1 = Format(sval1, "0.000")
                        ' A negative child is shown in parentheses, for example "x: 10.000 +
                        ' (-2.000) = 8.000".
                        If sval2 < 0 Then
                            sv2 = "(" & Format(sval2, "0.000") & ")"
                        Else
                            sv2 = Format(sval2, "0.000")
                        End If
                        sg = Format(sval4, "0.000")
                        If CDbl(gr_data(j + 1, gr_rownumber + 1)) = 9 Then '定数の場合
                            resprint("  " & "定数" & ": " & sv1 & " + " & sv2 & " = " & sg)
                        Else
                            resprint("  " & gr_data(j + 1, 0) & ": " & sv1 & " + " & sv2 & " = " & sg)
                        End If

                        ' Uses the same strict comparison as set_value, so the printed choice
                        ' matches the value computed there.
                        If sval3 < sval4 Then
                            sval3 = sval4 : k = j '候補の中から最大値
                        End If
                    End If
                Next j
                If CDbl(gr_data(k + 1, gr_rownumber + 1)) = 9 Then '定数の場合
                    resprint("定数" & ": " & Format(sval3, "0.000") & " を選択。")
                Else
                    resprint(gr_data(k + 1, 0) & ": " & Format(sval3, "0.000") & " を選択。")
                End If
                resprint("")
            End If
        Next i
        Exit Sub
ERR_HANDLER:
        g_message = "結果の表示ができません。"
        ' Re-raising hands the error to cmdRun's handler, which then shows the display message set
        ' just above.
        Err.Raise(Err.Number)
    End Sub

    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        On Error GoTo ERR_HANDLER
        g_message = "計算に問題があります。(cmdRun)"

        Dim i, j, k, retric As Integer
        Dim targetrow As Integer
        Dim sval As Double


        ' The radio button chooses the source: the drawing in the graphic editor, or a copy of the
        ' current grid page.
        If rdbGraph.Checked = True Then
            '計算フラグが設定されているグラフィック（簡易グラフィック）から読み込み
            If IsNothing(g_frmGraphEdit) Then g_message = "グラフィックエディタが開いていません。" : GoTo ERR_HANDLER
            g_frmGraphEdit.set_gdata()
        Else
            'グリッドから読み込み
            If IsNothing(g_frmGridEdit) Then g_message = "グリッドエディタが開いていません。" : GoTo ERR_HANDLER
            gr_rownumber = g_rownumber(g_currentpage)
            gr_colnumber = g_colnumber(g_currentpage)
            ReDim gr_data(gr_rownumber, gr_colnumber)
            For i = 0 To gr_rownumber
                For j = 0 To gr_colnumber
                    gr_data(i, j) = g_grid(g_currentpage, i, j)
                Next j
            Next i
        End If
        ' Resized before set_value, which indexes these arrays by node row.
        ReDim schance(gr_rownumber - 1)
        ReDim svalue(gr_rownumber - 1)

        targetrow = -1
        'target取得
        For i = 0 To gr_rownumber - 1
            retric = 0
            For k = 0 To gr_rownumber - 1
                If gr_data(k + 1, i + 1) <> "" Then retric = 1 : Exit For
            Next k
            If retric = 0 Then targetrow = i : Exit For
        Next i
        If targetrow = -1 Then g_message = "データに問題があります。" : GoTo ERR_HANDLER

        sval = set_value(targetrow)
        If sval = 0.000000000001 Then GoTo ERR_HANDLER
        '結果表示。すべてのtarget取得
        resprint("意思決定結果")
        resprint("")
        ' Must follow set_value, because it reads the values set_value stored in column
        ' gr_rownumber+7.
        disp_value()
        g_restextcaption = "デシジョンツリー結果"
        ' A new result form is created after all the text has been printed.
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        Exit Sub
ERR_HANDLER:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdToGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToGraph.Click
        'グラフィックエディタへ表示
        On Error GoTo ERR_HANDLER
        g_message = "グリッドへの出力に問題があります。(cmdToGrid)"

        Dim i, j, k, retric As Integer
        Dim targetrow As Integer
        Dim sval As Double

        If rdbGraph.Checked = True Then
            '計算フラグが設定されていれば（簡易グラフィック）から読み込み
            If IsNothing(g_frmGraphEdit) Then g_message = "グラフィックエディタが開いていません。" : GoTo ERR_HANDLER
            g_frmGraphEdit.set_gdata()
        Else
            'グリッドから確認
            If IsNothing(g_frmGridEdit) Then g_message = "グリッドエディタが開いていません。" : GoTo ERR_HANDLER
            gr_rownumber = g_rownumber(g_currentpage)
            gr_colnumber = g_colnumber(g_currentpage)
            ReDim gr_data(gr_rownumber, gr_colnumber)
            For i = 0 To gr_rownumber
                For j = 0 To gr_colnumber
                    gr_data(i, j) = g_grid(g_currentpage, i, j)
                Next j
            Next i
        End If

        ReDim schance(gr_rownumber - 1)
        ReDim svalue(gr_rownumber - 1)

        targetrow = -1
        'target取得
        For i = 0 To gr_rownumber - 1
            retric = 0
            For k = 0 To gr_rownumber - 1
                If gr_data(k + 1, i + 1) <> "" Then retric = 1 : Exit For
            Next k
            If retric = 0 Then targetrow = i : Exit For
        Next i
        If targetrow = -1 Then g_message = "データに問題があります。" : GoTo ERR_HANDLER

        sval = set_value(targetrow)
        If sval = 0.000000000001 Then GoTo ERR_HANDLER
        ' グリッドに表示するために値を調整
        Dim sf As String
        ' The number of zeros comes from txtDisp; for example, "3" gives "0.000".
        sf = "0."
        For i = 1 To Val(txtDisp.Text)
            sf = sf & "0"
        Next i

        For i = 1 To gr_rownumber
            ' Rows never evaluated hold Nothing, which VB compares equal to "", so they get the
            ' plain numeric format.
            If schance(i - 1) <> "" Then
                gr_data(i, gr_colnumber) = schance(i - 1) & ":" & Format(Val(gr_data(i, gr_colnumber)), sf)
            Else
                gr_data(i, gr_colnumber) = Format(Val(gr_data(i, gr_colnumber)), sf)
            End If
        Next i
        'グラフィックエディタ起動
        gr_buttonmode = 4
        ' Unlike the other buttons, this one reuses an open editor instead of disposing it.
        If IsNothing(g_frmGraphEdit) Then
            g_frmGraphEdit = New frmGraphEdit
        End If
        ' varmode is set before set_pgdata redraws from gr_data.
        g_frmGraphEdit.varmode = 1
        Dim retsub As Integer
        retsub = g_frmGraphEdit.set_pgdata()
        If retsub = 1 Then GoTo ERR_HANDLER
        g_frmGraphEdit.Focus()
        Exit Sub
ERR_HANDLER:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdDelVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelVal.Click
        On Error GoTo ERR_HANDLER
        g_message = "数値消去に問題があります。"
        ' Does nothing, and shows no message, when no editor is open.
        If Not IsNothing(g_frmGraphEdit) Then
            g_frmGraphEdit.del_varvalue()
            g_frmGraphEdit.Focus()
        End If
        Exit Sub
ERR_HANDLER:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        On Error GoTo ERR_HANDLER
        g_message = "全数値消去に問題があります。"
        If Not IsNothing(g_frmGraphEdit) Then
            Dim retpress As Integer
            retpress = MsgBox("図の数値を全て消去します。よろしいですか？", MsgBoxStyle.OkCancel)
            ' Anything other than OK leaves the drawing unchanged.
            If retpress = MsgBoxResult.Ok Then
                g_frmGraphEdit.del_allvalue()
                g_frmGraphEdit.Focus()
            Else
                Exit Sub
            End If
        End If
        Exit Sub
ERR_HANDLER:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
