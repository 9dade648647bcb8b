' Builds an activity-on-arrow diagram and derives PERT node times, a schedule table, a simple
' Gantt chart and critical-path marks from it. The diagram comes either from a task grid of names,
' predecessor lists and durations, or from the diagram already open in the graphic editor. In
' task-list mode the buttons run set_task, set_taskdata, task_catinate, set_order and set_grdata
' in that order, each filling the form fields the next one reads, and the chain ends with the
' shared gr_data table. In diagram mode gr_data is reordered by reset_grorder and scanned by
' to_grdata, and set_pert, set_dtable and the critical-path steps then read gr_data together with
' taskname, taskvalue and maxnode, which must all describe the same diagram. Each step returns 0
' on success and 1 on failure, usually after writing g_message, and the computing button handlers
' stop at the first 1 and show g_message. Option Compare Text makes every = and <> string
' comparison here case-insensitive, including task-name matching.
Option Compare Text

Public Class frmSchedule

    Public Structure ArrowData      'アローデータ
        Dim mode As Integer         '名前モード(1: 自動決定)
        Dim sname As String         '作業名
        Dim start As Integer        '開始結合点番号
        Dim dest As Integer         '終了結合点番号
        Dim value As String         '属性データ値
    End Structure

    ''' <summary>
    ''' Filled in creation order with maxarrow as the count; set_taskdata sizes it to 101 entries,
    ''' so a task list needing more arrows raises an index error that ends in set_taskdata's error
    ''' result.
    ''' </summary>
    Dim adata() As ArrowData    'アローデータ
    Dim maxarrow As Integer     '最大数

    ''' <summary>
    ''' Set to the grid's row count in set_task and then cut to the number of non-blank rows;
    ''' to_grdata instead sets it to the number of non-dummy arrows it finds in gr_data.
    ''' </summary>
    Dim maxtask As Integer      '作業数
    Dim taskname() As String    '(0 - maxtask-1) 作業名
    Dim taskvalue() As Double   '(0 - maxtask-1) 作業時間
    Dim prevno() As Integer     '(0 - maxtask-1) 先行作業数
    ''' <summary>
    ''' prevtask(i, c) is the index of the c-th resolved predecessor of task i; only entries with c
    ''' below prevno(i) are meaningful.
    ''' </summary>
    Dim prevtask(,) As Integer   '(0 - maxtask-1, 0 - maxtask-1)先行作業番号
    ''' <summary>
    ''' Set to 1 for a task named as some other task's predecessor; tasks left at 0 end their
    ''' chains, and set_taskdata joins each of them to the final node.
    ''' </summary>
    Dim midlist() As Integer    '仮結合点のあるタスク番号(0 - maxtask-1)

    Dim tdata(,) As String      'テンポラリグラフィックデータ(0 - maxnode-1, 0 - maxnode-1)
    ''' <summary>
    ''' Changes while the diagram is built and merged; after set_grdata or to_grdata it equals
    ''' gr_rownumber, which set_pert relies on when it indexes gr_data with maxnode.
    ''' </summary>
    Dim maxnode As Integer      '結合点数
    Dim entime() As Double      '最早結合点時刻(0 - maxnode-1)
    Dim lntime() As Double      '最遅結合点時刻(0 - maxnode-1)
    ''' <summary>
    ''' Columns: 0 duration, 1 earliest start, 2 earliest finish, 3 latest start, 4 latest finish, 5
    ''' free float, 6 total float, 7 critical flag (1 when total float is 0).
    ''' </summary>
    Dim dtable(,) As Double     '日程表データ(0 - maxtask-1, 0 - 7)

    Public Sub New()
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = CAnalysis.g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmSchedule_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference, so a later IsNothing test on g_frmSchedule reports no form.
        g_frmSchedule = Nothing
    End Sub

    Private Sub frmSchedule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top right of the MDI parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    '作業名、作業時間、先行作業をセットする。（内部層作業は除く）
    Private Function set_task() As Integer
        ' Reads the current page of g_grid with row and column indexes starting at 1: column 1 a
        ' task name, column 2 its predecessor names, column 3 its duration. Rows whose cells are
        ' all empty are dropped and the rest are packed into taskname, taskvalue and a local
        ' predecessor text array; each predecessor name is then resolved to a task index. Any
        ' runtime error lands in the handler, which returns 1 with a message.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim pn As Integer
        Dim j As Integer
        Dim cnt As Integer
        Dim ptname As String
        Dim k As Integer
        Dim l As Integer
        Dim pos1 As Integer
        Dim pos2 As Integer
        Dim pos As Integer
        Dim prevdata() As String    '先行作業データ
        Dim ptask As String
        Dim cn As Integer

        ' The arrays are sized for every row before it is known which rows are blank.
        maxtask = g_rownumber(g_currentpage)

        ReDim prevdata(maxtask - 1)
        ReDim taskname(maxtask - 1)
        ReDim taskvalue(maxtask - 1)

        cn = 0
        For i = 0 To maxtask - 1
            pn = 0
            For j = 0 To g_colnumber(g_currentpage) - 1
                ' A row counts as a task as soon as any of its cells is non-empty, even if the
                ' name cell itself is blank.
                If CStr(g_grid(g_currentpage, i + 1, j + 1)) <> "" Then
                    pn = 1
                    Exit For
                End If
            Next j
            If pn = 1 Then
                taskname(cn) = g_grid(g_currentpage, i + 1, 1)
                prevdata(cn) = g_grid(g_currentpage, i + 1, 2)
                ' The duration cell is stored into a Double; a value that cannot be converted
                ' raises an error, and set_task returns 1.
                taskvalue(cn) = g_grid(g_currentpage, i + 1, 3)
                cn = cn + 1
            End If
        Next i

        ' From here on maxtask is the number of kept rows, and indexes 0 to maxtask - 1 of
        ' taskname and taskvalue refer to them in grid order.
        maxtask = cn

        ReDim prevno(maxtask - 1)
        ReDim prevtask(maxtask - 1, maxtask - 1)

        For i = 0 To maxtask - 1
            '先行作業数の設定
            ptname = prevdata(i)
            If ptname = "" Then
                prevno(i) = 0
            Else
                cnt = 0
                ' Predecessors are separated by "/" or ","; the earlier separator decides where
                ' the first name ends. A lone "/" at position 1 with no comma counts as no
                ' separator, so the whole text is then taken as one name.
                pos1 = InStr(1, ptname, "/")
                pos2 = InStr(1, ptname, ",")
                If pos1 > 1 And pos2 = 0 Then
                    pos = pos1
                ElseIf pos2 > 0 And pos1 = 0 Then
                    pos = pos2
                ElseIf pos1 > 0 And pos2 > 0 Then
                    If pos1 <= pos2 Then
                        pos = pos1
                    Else
                        pos = pos2
                    End If
                Else
                    pos = 0
                End If
                ' Worked example for "A/B,C": pos is 2, ptask is "A" and the rest is "B,C"; the
                ' comma at position 2 then gives "B" and the rest "C"; with no separator left the
                ' loop ends, the lines after it match "C", and cnt reaches 3 if all three names
                ' exist.
                Do While pos > 0
                    ptask = SLeft(ptname, pos - 1)
                    ' Names that match no task are skipped without error, so prevno counts only
                    ' resolved names; with duplicate task names the first row wins.
                    For j = 0 To maxtask - 1
                        If ptask = taskname(j) Then
                            prevtask(i, cnt) = j
                            cnt = cnt + 1
                            Exit For
                        End If
                    Next j
                    ' The remainder is the Len(ptname) - pos characters after the separator, so
                    ' the name just read and its separator are dropped.
                    ptname = SRight(ptname, Len(ptname) - pos)
                    pos1 = InStr(1, ptname, "/")
                    pos2 = InStr(1, ptname, ",")
                    If pos1 > 1 And pos2 = 0 Then
                        pos = pos1
                    ElseIf pos2 > 0 And pos1 = 0 Then
                        pos = pos2
                    ElseIf pos1 > 0 And pos2 > 0 Then
                        If pos1 <= pos2 Then
                            pos = pos1
                        Else
                            pos = pos2
                        End If
                    Else
                        pos = 0
                    End If
                Loop
                ' The text after the last separator, or the whole field when it had none, is
                ' matched here.
                For j = 0 To maxtask - 1
                    If ptname = taskname(j) Then
                        prevtask(i, cnt) = j
                        cnt = cnt + 1
                        Exit For
                    End If
                Next j
                prevno(i) = cnt
            End If
        Next i

        '仮結合点のあるタスク番号を求める
        ReDim midlist(maxtask - 1)
        For i = 0 To maxtask - 1
            midlist(i) = 0
        Next i

        ' Marks every task index l that occurs in any task's predecessor list; the outer loop
        ' rescans all predecessor entries once per task.
        For l = 0 To maxtask - 1
            For i = 0 To maxtask - 1 '各タスクの各先行タスクのタスク番号をチェック
                For j = 0 To prevno(i) - 1
                    If l = prevtask(i, j) Then
                        midlist(l) = 1
                    End If
                Next j
            Next i
        Next l

        set_task = 0
        Exit Function

errorhandle:
        set_task = 1
        g_message = "先行作業の設定に問題があります。(set_task)"
    End Function

    ''' <summary>
    ''' Computes the reachability matrix of the 0/1 matrix a into r by repeated boolean products. b
    ''' starts as a; each round sets r(i, j) to 1 when some k has a(i, k) and b(k, j) both non-zero,
    ''' and rounds stop once r equals b or after row rounds. The caller puts 1 on a's diagonal, so
    ''' each round keeps the old entries and adds paths one arrow longer. r must already be sized
    ''' row by row. Example: with 0→1, 1→2 and the diagonal, round 1 adds r(0, 2) and round 2
    ''' changes nothing, so it stops.
    ''' </summary>
    Private Function set_rmat(ByVal a(,) As Integer, ByVal row As Integer, ByRef r(,) As Integer) As Integer
        On Error GoTo errorhandle
        Dim cn As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim cd As Integer
        Dim b(,) As Integer    'n次行列
        Dim c(,) As Integer    'n+1次行列
        Dim l As Integer

        ReDim b(row - 1, row - 1)
        For i = 0 To row - 1
            For j = 0 To row - 1
                b(i, j) = a(i, j)
            Next j
        Next i

        For cn = 1 To row
            For i = 0 To row - 1
                For j = 0 To row - 1
                    l = 0
                    For k = 0 To row - 1
                        l = l + a(i, k) * b(k, j) 'BをA倍する
                    Next k
                    If l > 0 Then
                        r(i, j) = 1
                    Else
                        r(i, j) = 0
                    End If
                Next j
            Next i
            ' cd becomes 1 at the first cell where the new product differs from b.
            cd = 0
            For i = 0 To row - 1
                For j = 0 To row - 1
                    If r(i, j) <> b(i, j) Then
                        cd = 1
                        Exit For
                    End If
                Next j
                If cd = 1 Then
                    Exit For
                End If
            Next i
            If cd = 0 Then '変化が無くなった場合
                Exit For
            ElseIf cn > row Then '収束しなかった場合
                Exit For
            End If
            ' The product becomes b for the next round; on exit r holds the last product, which is
            ' what the caller reads.
            For i = 0 To row - 1
                For j = 0 To row - 1
                    b(i, j) = r(i, j)
                Next j
            Next i
        Next cn

        set_rmat = 0
        Exit Function

errorhandle:
        set_rmat = 1
        g_message = "可到達行列の設定に問題があります。(set_rmat)"
    End Function

    'アローデータをセットする。（内部層作業は除く）
    '作業名、作業時間、先行作業、先行作業数、先行作業番号、レベル値、結合点は必須データ
    Private Function set_taskdata() As Integer
        ' Turns the resolved task list into arrows and nodes, with node 0 as the common start. A
        ' task without predecessors runs from node 0 to a new node. Any other task waits until all
        ' its predecessors have arrows, then gets a "@pdum" from each predecessor's end node into
        ' a new node and its own arrow from there to another new node. Tasks without successors
        ' get a "@pdum" into one final node, and the arrows are then written into tdata. Needs
        ' prevno, prevtask and midlist from set_task.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim dn As Integer
        Dim ln As Integer
        Dim tarrowno() As Integer
        Dim ic As Integer
        Dim pdno As Integer
        Dim ln2 As Integer
        Dim cn As Integer
        Dim accpn As Integer

        ReDim adata(100)
        ReDim tarrowno(maxtask - 1)
        For i = 0 To maxtask - 1
            ' -1 marks a task without an arrow yet; otherwise the entry is the index of its arrow
            ' in adata.
            tarrowno(i) = -1
        Next i
        ln = 0
        maxarrow = 0
        maxnode = 1 'ステップ1は起点を作成今は使わず

        'ステップ2.　先行作業のないタスク
        For i = 0 To maxtask - 1
            ' Example: tasks A and B without predecessors become A 0→1 and B 0→2, leaving maxnode
            ' at 3.
            If prevno(i) = 0 Then
                adata(maxarrow).sname = taskname(i)
                adata(maxarrow).start = 0
                adata(maxarrow).dest = maxnode
                tarrowno(i) = maxarrow
                ln = ln + 1
                '結合点数とアロー数をインクリメント
                maxarrow = maxarrow + 1
                maxnode = maxnode + 1
            End If
        Next i

        ic = 0
        pdno = 0
        ' Each pass over all tasks places every task whose predecessors are all placed; passes
        ' repeat until ln reaches maxtask.
        Do While ln < maxtask
            For i = 0 To maxtask - 1
                If tarrowno(i) = -1 Then
                    '先行作業タスクのカウント
                    cn = 0
                    For j = 0 To prevno(i) - 1
                        If tarrowno(prevtask(i, j)) >= 0 Then
                            cn = cn + 1
                        End If
                    Next j
                    ' cn > 0 keeps out tasks with no resolved predecessors, already placed above.
                    ' Continuing the example, C after A and B gets "@pdum" 1→3 and 2→3, then C
                    ' 3→4, leaving maxnode at 5.
                    If cn > 0 And cn = prevno(i) Then
                        For j = 0 To prevno(i) - 1
                            adata(maxarrow).sname = "@pdum" '仮ダミー
                            pdno = pdno + 1
                            adata(maxarrow).start = adata(tarrowno(prevtask(i, j))).dest
                            adata(maxarrow).dest = maxnode
                            maxarrow = maxarrow + 1
                        Next j
                        adata(maxarrow).sname = taskname(i)
                        adata(maxarrow).start = maxnode
                        maxnode = maxnode + 1
                        adata(maxarrow).dest = maxnode
                        tarrowno(i) = maxarrow
                        ln = ln + 1
                        '結合点数とアロー数をインクリメント
                        maxarrow = maxarrow + 1
                        maxnode = maxnode + 1
                    End If
                End If
            Next i
            ' Tasks in a predecessor cycle never become ready, so ln stays below maxtask; after
            ' 10,001 passes the counter sends control to the error result instead of looping on.
            If ic >= 10000 Then
                GoTo errorhandle
            End If
            ic = ic + 1
        Loop


        '終点の作成
        For i = 0 To maxtask - 1
            If midlist(i) = 0 Then
                adata(maxarrow).sname = "@pdum" '仮ダミー
                pdno = pdno + 1
                adata(maxarrow).start = adata(tarrowno(i)).dest
                adata(maxarrow).dest = maxnode
                maxarrow = maxarrow + 1
            End If
        Next i
        ' Counts the end node just used, so node indexes run from 0 to maxnode - 1 (0 to 5 in the
        ' example).
        maxnode = maxnode + 1

        'グラフィックデータ作成のためのテンポラリデータを作成する
        ReDim tdata(maxnode - 1, maxnode - 1)
        For i = 0 To maxnode - 1
            For j = 0 To maxnode - 1
                tdata(i, j) = ""
            Next j
        Next i
        ' Each arrow's label goes into the cell indexed by its start and dest nodes.
        For i = 0 To maxarrow - 1
            tdata(adata(i).start, adata(i).dest) = adata(i).sname
        Next i

        set_taskdata = 0
        Exit Function

errorhandle:
        set_taskdata = 1
        g_message = "アローダイアグラムの作成に問題があります。(set_taskdata)"
    End Function

    'tdata()を連結する
    '@dum同士の連結　@pdum同士の連結非連結　@pdum-@dum連結　@pdum-仮ダミー作業連結
    Private Function task_catinate() As Integer
        ' Shrinks the diagram held in tdata. Each "@pdum" is either merged away, joining its two
        ' end nodes into one, or kept as "@dum" when merging would put two arrows into one cell.
        ' Every "@dum" whose target stays reachable through other dummies is then deleted, and
        ' some remaining dummies are re-marked "@pdum" for another round. Rounds repeat through
        ' LPJMP0 until nothing is re-marked or 101 rounds have run, and maxnode drops by one for
        ' each merge.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim ii As Integer
        Dim j As Integer
        Dim jj As Integer
        Dim k As Integer
        Dim l As Integer
        Dim icnt As Integer
        Dim cn As Integer
        Dim ls() As Integer
        Dim ln As Integer
        Dim cuts As Integer
        Dim cutd As Integer
        Dim us As Integer
        Dim ud As Integer
        Dim cutf As Integer
        Dim confljmp As Integer
        Dim errset As Integer
        Dim ovecirno() As Integer
        Dim ovcn As Integer

        'ステップ1.ダミダミ間連結
        ReDim ls(maxnode - 1)
        ' For each node i with two or more outgoing dummies, find another node that reaches only
        ' part of those targets through a dummy (cn between 1 and ln-1). The shared targets are then
        ' fixed as @dum from node i, so the merge step keeps them as separate arrows.
        For i = 0 To maxnode - 1
            For k = 0 To maxnode - 1
                ls(k) = 0
            Next k
            ln = 0
            For k = 0 To maxnode - 1
                If tdata(i, k) = "@pdum" Or tdata(i, k) = "@dum" Then
                    ls(ln) = k
                    ln = ln + 1
                End If
            Next k
            If ln >= 2 Then
                For j = 0 To maxnode - 1
                    If j <> i Then
                        cn = 0
                        For k = 0 To ln - 1
                            If tdata(j, ls(k)) = "@pdum" Or tdata(j, ls(k)) = "@dum" Then
                                cn = cn + 1
                            End If
                        Next k
                        ' Example: node i has dummies to nodes 5 and 6 while node j has one only
                        ' to 5, so cn is 1 and ln is 2, and tdata(i, 5) becomes "@dum".
                        If cn > 0 And cn < ln Then
                            For k = 0 To ln - 1
                                If tdata(j, ls(k)) = "@pdum" Or tdata(j, ls(k)) = "@dum" Then
                                    tdata(i, ls(k)) = "@dum"
                                End If
                            Next k
                        End If
                    End If
                Next j
            End If
        Next i

        ' cutf counts rounds of the whole procedure across the jumps back to LPJMP0.
        cutf = 0

LPJMP0:
        Do

            ' Each pass takes the first "@pdum" in row-major order, and the loop ends only when
            ' none is left; every pass either merges that pair or turns the dummy into "@dum", so
            ' the scan moves on.
            confljmp = 0
            For i = 0 To maxnode - 1
                For j = 0 To maxnode - 1
                    If tdata(i, j) = "@pdum" Then
                        cuts = i
                        cutd = j
                        confljmp = 1
                        Exit For
                    End If
                Next j
                If confljmp = 1 Then
                    Exit For
                End If
            Next i

            If confljmp = 0 Then
                Exit Do
            Else

                'ステップ2. 連結可否チェック
                confljmp = 0
                ' Merging joins the rows and columns of cuts and cutd cell by cell. It is refused
                ' when some node has arrows into both of them, or both have arrows to the same
                ' node, unless both arrows are "@pdum", since otherwise two labels would be joined
                ' in one cell.
                For i = 0 To maxnode - 1
                    If (tdata(i, cuts) <> "" And tdata(i, cutd) <> "") Then
                        If tdata(i, cuts) <> "@pdum" Or tdata(i, cutd) <> "@pdum" Then
                            confljmp = 1
                            Exit For
                        End If
                    End If
                    If (tdata(cuts, i) <> "" And tdata(cutd, i) <> "") Then
                        If tdata(cuts, i) <> "@pdum" Or tdata(cutd, i) <> "@pdum" Then
                            confljmp = 1
                            Exit For
                        End If
                    End If
                Next i

                ' Becoming "@dum" keeps the dummy for good and stops the scan from picking it
                ' again.
                If confljmp = 1 Then
                    '非連結処理
                    tdata(cuts, cutd) = "@dum"
                Else

                    'ステップ3. 連結処理
                    If cuts <= cutd Then
                        us = cuts
                        ud = cutd
                    Else
                        us = cutd
                        ud = cuts
                    End If

                    ' Two "@pdum" arrows into the pair collapse to one; otherwise the labels are
                    ' concatenated, and the check above leaves at least one of them empty.
                    For i = 0 To maxnode - 1
                        If tdata(i, us) = "@pdum" And tdata(i, ud) = "@pdum" Then
                            tdata(i, us) = "@pdum"
                        Else
                            tdata(i, us) = tdata(i, us) & tdata(i, ud)
                        End If
                    Next i
                    ' Columns after ud shift left by one to close the gap; the last column is left
                    ' stale and falls out of use once maxnode is decremented.
                    For j = ud To maxnode - 2
                        For i = 0 To maxnode - 1
                            tdata(i, j) = tdata(i, j + 1)
                        Next i
                    Next j
                    ' Row merge with the same rule as the column merge; the rows after ud then
                    ' shift up.
                    For i = 0 To maxnode - 1
                        If tdata(us, i) = "@pdum" And tdata(ud, i) = "@pdum" Then
                            tdata(us, i) = "@pdum"
                        Else
                            tdata(us, i) = tdata(us, i) & tdata(ud, i)
                        End If
                    Next i
                    For i = ud To maxnode - 2
                        For j = 0 To maxnode - 2
                            tdata(i, j) = tdata(i + 1, j)
                        Next j
                    Next i
                    ' The dummy that joined cuts and cutd has become a self-loop on the surviving
                    ' node and is cleared here.
                    tdata(us, us) = ""
                    '結合点数をデクリメント
                    maxnode = maxnode - 1
                End If
            End If
        Loop
        'ステップ4.　矢線数の減少と可到達行列変換
        Dim dbm(,) As Integer 'adjacent matrix
        Dim rmat(,) As Integer 'reachable matrx
        Dim tarrcn As Integer
        Dim pdarrcn As Integer
        Dim vircn As Integer
        Dim infcheck As Integer

        ' By now no "@pdum" remains, so only task names and "@dum" are left in tdata.
        ReDim dbm(maxnode - 1, maxnode - 1)
        ReDim rmat(maxnode - 1, maxnode - 1)

        ' dbm holds only "@dum" arrows plus 1 on the diagonal, so set_rmat's products keep shorter
        ' paths; task arrows are not part of it.
        For i = 0 To maxnode - 1
            For j = 0 To maxnode - 1
                If i = j Then '起点から終点
                    dbm(i, j) = 1
                ElseIf tdata(i, j) = "@dum" Then
                    dbm(i, j) = 1
                Else
                    dbm(i, j) = 0
                End If
            Next j
        Next i

        For i = 0 To maxnode - 1
            For j = 0 To maxnode - 1
                ' Each dummy is taken out in turn and reachability recomputed. If its target is
                ' still reachable, the arrow is deleted from tdata and stays out of dbm; otherwise
                ' it is put back. Example: with dummies 1→2, 2→3 and 1→3, removing 1→3 leaves 3
                ' reachable from 1 through 2, so that cell is cleared.
                If i <> j And dbm(i, j) = 1 Then '仮ダミーも直接修正
                    dbm(i, j) = 0
                    errset = set_rmat(dbm, maxnode, rmat)
                    If errset = 1 Then
                        GoTo errorhandle
                    End If
                    If rmat(i, j) = 0 Then
                        dbm(i, j) = 1
                    Else
                        tdata(i, j) = ""
                    End If
                End If
            Next j
        Next i

        'ステップ5
        vircn = 0
        ' Step 5 re-marks a "@dum" from i to j as "@pdum" when exactly one end touches other
        ' dummies: none leaves j while some enters i, or the other way round. Example: with a
        ' dummy into node 3 and none leaving node 4, the dummy 3→4 is re-marked.
        For i = 0 To maxnode - 1
            For j = 0 To maxnode - 1
                If tdata(i, j) = "@dum" Then
                    'ステップ6 連結可否チェック
                    tarrcn = 0
                    For k = 0 To maxnode - 1
                        If tdata(j, k) = "@dum" Or tdata(j, k) = "@pdum" Then
                            tarrcn = tarrcn + 1
                        End If
                    Next k
                    pdarrcn = 0
                    For k = 0 To maxnode - 1
                        If tdata(k, i) = "@dum" Or tdata(k, i) = "@pdum" Then
                            pdarrcn = pdarrcn + 1
                        End If
                    Next k
                    If (tarrcn = 0 And pdarrcn > 0) Or (tarrcn > 0 And pdarrcn = 0) Then
                        tdata(i, j) = "@pdum" '仮ダミー
                        vircn = vircn + 1
                    End If
                End If
            Next j
        Next i
        cutf = cutf + 1
        ' Another round runs only while something was re-marked, and cutf caps the total at 101
        ' rounds.
        If vircn > 0 And cutf <= 100 Then GoTo LPJMP0
        '戻し
        For i = 0 To maxnode - 1
            For j = 0 To maxnode - 1
                If tdata(i, j) = "@pdum" Then
                    tdata(i, j) = "@dum"
                End If
            Next j
        Next i

        task_catinate = 0
        Exit Function

errorhandle:
        task_catinate = 1
        g_message = "行列の設定に問題があります。(task_catinate)"
    End Function

    '階層によるgr_data()の生成(日程表)
    Private Function reset_grorder() As Integer
        ' Reorders the nodes of gr_data by the permutation set_hierarchy returns for its 0/1 arrow
        ' matrix, with hierarchy(k) taken as the original 0-based index of the node placed at
        ' position k. Row 0 and column 0 of gr_data are headers, columns 1 to gr_rownumber hold
        ' arrows and the columns after them hold per-node attributes.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim factor(,) As Integer 'frmResult.grid()
        Dim hierarchy() As Integer
        Dim tgr_data(,) As String
        Dim ret As Integer

        ReDim factor(gr_rownumber - 1, gr_rownumber - 1)
        ReDim hierarchy(gr_rownumber - 1)

        For i = 0 To gr_rownumber - 1
            For j = 0 To gr_rownumber - 1
                If gr_data(i + 1, j + 1) <> "" Then
                    factor(i, j) = 1
                Else
                    factor(i, j) = 0
                End If
            Next j
        Next i

        ret = set_hierarchy(gr_rownumber, factor, hierarchy)

        If ret = 1 Then
            GoTo errorhandle
        Else
            ' A full copy is needed because gr_data is overwritten in place while its old values
            ' are still being read.
            ReDim tgr_data(gr_rownumber, gr_colnumber)
            For i = 0 To gr_rownumber
                For j = 0 To gr_colnumber
                    tgr_data(i, j) = gr_data(i, j)
                Next j
            Next i
            ' Header cells of the node columns follow the permutation, while the attribute columns
            ' keep their place in the header row.
            For j = 1 To gr_rownumber
                gr_data(0, j) = tgr_data(0, hierarchy(j - 1) + 1)
            Next j
            For j = gr_rownumber + 1 To gr_colnumber
                gr_data(0, j) = tgr_data(0, j)
            Next j
            For i = 1 To gr_rownumber
                gr_data(i, 0) = tgr_data(hierarchy(i - 1) + 1, 0)
            Next i
            ' Each new row takes the old row of its node, with arrow columns permuted and
            ' attribute columns copied across unchanged.
            For i = 1 To gr_rownumber
                For j = 1 To gr_rownumber
                    gr_data(i, j) = tgr_data(hierarchy(i - 1) + 1, hierarchy(j - 1) + 1)
                Next j
                For j = gr_rownumber + 1 To gr_colnumber
                    gr_data(i, j) = tgr_data(hierarchy(i - 1) + 1, j)
                Next j
            Next i
        
            reset_grorder = 0
        End If
        Exit Function

errorhandle:
            g_message = "gr_data(,)の階層設定に問題があります。(reset_grorder)"
            reset_grorder = 1
    End Function

    '階層の設定
    Private Function set_order() As Integer
        ' Applies the same kind of reordering to tdata, with c keeping a copy of the labels
        ' because tdata is overwritten while being read. Later steps work in node-index order:
        ' xyposition takes levels only from arrows out of lower-indexed nodes, and set_pert's
        ' passes run forward and backward by index, so the order set here decides their results.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim f(,) As Integer
        Dim hierarchy() As Integer
        Dim c(,) As String
        Dim ret As Integer

        ReDim f(maxnode - 1, maxnode - 1)
        ReDim hierarchy(maxnode - 1)
        ReDim c(maxnode - 1, maxnode - 1)

        For i = 0 To maxnode - 1
            For j = 0 To maxnode - 1
                If tdata(i, j) <> "" Then
                    f(i, j) = 1
                Else
                    f(i, j) = 0
                End If
                c(i, j) = tdata(i, j)
            Next j
        Next i

        ret = set_hierarchy(maxnode, f, hierarchy)

        If ret = 1 Then
            GoTo errorhandle
        Else
            For i = 0 To maxnode - 1
                For j = 0 To maxnode - 1
                    ' New node i is old node hierarchy(i), and both ends of every arrow are
                    ' renumbered together.
                    tdata(i, j) = c(hierarchy(i), hierarchy(j))
                Next j
            Next i

            set_order = 0
        End If

        Exit Function

errorhandle:
        set_order = 1
        g_message = "階層設定に問題があります。(set_order)"
    End Function

    '連結データからグラフィックデータを作成する
    Private Function set_grdata() As Integer
        ' Builds gr_data from tdata. xyposition in mode 1 gives the node coordinates, then a table
        ' of maxnode + 1 rows and maxnode + 8 columns is filled with numbered headers, one text
        ' cell per arrow and seven attribute columns per node.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ptname As String
        Dim LLtdata As String
        Dim ox() As Integer
        Dim oy() As Integer
        Dim ln As Integer
        Dim ret As Integer

        ReDim ox(maxnode - 1)
        ReDim oy(maxnode - 1)

        ret = xyposition(1, tdata, maxnode, ox, oy)

        If ret = 1 Then
            GoTo errorhandle
        Else
            ' gr_rownumber is the node count, and seven attribute columns follow the arrow
            ' columns.
            gr_rownumber = maxnode
            gr_colnumber = maxnode + 7
            ReDim gr_data(gr_rownumber, gr_colnumber)
            For i = 0 To gr_rownumber - 1
                gr_data(i + 1, 0) = Format(i + 1, "")
                gr_data(0, i + 1) = Format(i + 1, "")
            Next i
            ' ln numbers the arrows 0, 1, 2 and so on in row-major order and becomes the third
            ' field of each cell.
            ln = 0

            For i = 0 To gr_rownumber - 1
                For j = 0 To gr_rownumber - 1
                    If tdata(i, j) = "@dum" Then
                        ' Arrow cells read "label;code;number;from;to;value" with 0-based from and
                        ' to; dummies get code 25 and value 0, tasks code 27 and their duration.
                        ' Example: task "A" of 3 days as the first arrow, from node 0 to 1, gives
                        ' "A;27;0;0;1;3". set_pert reads the field after the last ";", and the
                        ' critical-path steps switch the second field between 27 and 28.
                        gr_data(i + 1, j + 1) = tdata(i, j) & ";25;" & Format(ln, "") & ";" & Format(i, "") & ";" & Format(j, "") & ";0"
                        ln = ln + 1
                    ElseIf tdata(i, j) <> "" Then
                        ' A label that matches no task leaves the value field empty, which Val
                        ' later reads as 0.
                        ptname = ""
                        For k = 0 To maxtask - 1
                            If taskname(k) = tdata(i, j) Then
                                ptname = Format(taskvalue(k), "")
                                Exit For
                            End If
                        Next k
                        gr_data(i + 1, j + 1) = tdata(i, j) & ";27;" & Format(ln, "") & ";" & Format(i, "") & ";" & Format(j, "") & ";" & ptname
                        ln = ln + 1
                    End If
                Next j
                ' The attribute columns are 17, the node index, x, y, 30, 30 and the time label
                ' that set_pert overwrites; "[   /   ]" is its empty form.
                gr_data(i + 1, gr_rownumber + 1) = Format(17, "")
                gr_data(i + 1, gr_rownumber + 2) = Format(i, "")
                gr_data(i + 1, gr_rownumber + 3) = Format(ox(i), "")
                gr_data(i + 1, gr_rownumber + 4) = Format(oy(i), "")
                gr_data(i + 1, gr_rownumber + 5) = "30"
                gr_data(i + 1, gr_rownumber + 6) = "30"
                gr_data(i + 1, gr_rownumber + 7) = "[   /   ]"
            Next i

            set_grdata = 0
        End If

        Exit Function

errorhandle:
        set_grdata = 1
        g_message = "gr_data()の設定に問題があります。(set_grdata)"
    End Function

    'グラフィックデータをテンポラリデータに変換する
    Private Function to_grdata() As Integer
        ' Rebuilds taskname and taskvalue from gr_data. Each arrow cell whose label, the text
        ' before its first ";", is not "@dum" becomes one entry, with Val of the field after the
        ' last ";" as duration, so a field not starting with a number gives 0. Cells without ";"
        ' are skipped and maxnode becomes the row count. Room is made for 101 entries, so more
        ' arrows raise an error. tdata and the predecessor lists are not rebuilt; later steps read
        ' gr_data directly.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ln As Integer
        Dim tname As String
        Dim tvalue As String
        Dim ptmp As String
        Dim ppos As Integer
        Dim ppos2 As Integer
        Dim errc As Integer
        Dim errc2 As Integer
        Dim pos As Integer
        Dim a As Integer
        Dim b As Double


        maxnode = gr_rownumber
        ReDim taskname(100)
        ReDim taskvalue(100)
        ln = 0
        For i = 0 To gr_rownumber - 1
            For j = 0 To gr_rownumber - 1
                ptmp = gr_data(i + 1, j + 1)
                If ptmp <> "" Then
                    ppos = InStr(1, ptmp, ";")
                    If ppos > 0 Then
                        tname = SLeft(ptmp, ppos - 1)
                        If tname <> "@dum" Then
                            taskname(ln) = tname
                            pos = InStrRev(ptmp, ";")
                            tvalue = SRight(ptmp, Len(ptmp) - pos)
                            taskvalue(ln) = Val(tvalue)
                            ln = ln + 1
                        End If
                    End If
                End If
            Next j
        Next i
        maxtask = ln

        to_grdata = 0
        Exit Function

errorhandle:
        to_grdata = 1
        g_message = "データの設定に問題があります。(to_grdata)"

    End Function

    'PERTによる最遅結合点時刻計算(PERT/TIME以外は表示パートの問題)
    Private Sub cmdLNTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLNTime.Click
        ' Shows earliest and latest node times in the graphic editor. In task-list mode the
        ' diagram is rebuilt from the grid, after confirmation, since the editor's content gets
        ' replaced. In diagram mode set_gdata is called on the open editor, then gr_data is
        ' reordered and scanned. set_pert(1) writes both times into every node label,
        ' reset_critical clears earlier critical marks, and set_pgdata hands gr_data to the
        ' editor.
        On Error GoTo errorhandle
        Dim ret As Integer

        ' Default message, shown when the failing step leaves g_message as it is; steps that set
        ' their own message replace it.
        g_message = "データの内容に問題があります。"

        If rdbTList.Checked = True Then
            If IsNothing(g_frmGraphEdit) = False Then
                ret = MsgBox("現在のグラフィックエディタの内容が破棄されますが、よろしいですか？", MsgBoxStyle.OkCancel)
                If ret = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
        End If

        If rdbTList.Checked = True Then
            ret = set_task()
            If ret = 1 Then
                GoTo errorhandle
            End If
            ret = set_taskdata()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = task_catinate()
            If ret = 1 Then
                GoTo errorhandle
            End If
           
            '上方レベル付け
            ret = set_order()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_grdata()
            If ret = 1 Then
                GoTo errorhandle
            End If
        ElseIf rdbDData.Checked = True Then
            If IsNothing(g_frmGraphEdit) = True Then
                g_message = "グラフィックエディタが開いていません。"
                GoTo errorhandle
            Else
                g_frmGraphEdit.set_gdata()

                ret = reset_grorder()
                If ret = 1 Then
                    GoTo errorhandle
                End If

                ret = to_grdata()
                If ret = 1 Then
                    GoTo errorhandle
                End If
            End If
        End If

        ret = set_pert(1)
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = reset_critical()
        If ret = 1 Then
            GoTo errorhandle
        End If

        'GraphicEditor の生成
        gr_buttonmode = 5
        ' A new editor is created only when none exists; an open one is reused.
        If IsNothing(g_frmGraphEdit) = True Then
            g_frmGraphEdit = New CAnalysis.frmGraphEdit
        End If

        ret = g_frmGraphEdit.set_pgdata()
        If ret = 1 Then
            GoTo errorhandle
        End If

        g_frmGraphEdit.Focus()

        Exit Sub

errorhandle:
        MsgBox(g_message)

    End Sub

    Private Function xyposition(ByVal mode As Integer, ByVal a(,) As String, ByVal n As Integer, ByRef ox() As Integer, ByRef oy() As Integer) As Integer
        ' Lays out the n nodes of label matrix a. Each node's level is one more than the highest
        ' level of its lower-indexed predecessors. Levels become columns in mode 1 and rows in
        ' mode 0, and nodes within a level are spread evenly. Several orderings inside levels are
        ' tried, and the one with the smallest sum of squared arrow lengths is returned in ox and
        ' oy, which the caller sizes to n.
        On Error GoTo errorhandle
        'ノードのレベル算出関数。nは全要素数
        Dim level() As Integer  '各要素のレベル値
        Dim maxwide As Integer '矩形の縦または横の幅
        Dim nn As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim cn As Integer
        Dim c As Integer
        Dim x() As Double
        Dim y() As Double
        Dim xo() As Double
        Dim yo() As Double
        Dim dx As Double
        Dim nw() As Integer
        Dim nlist(,) As Integer
        Dim crosslink(,) As Integer
        Dim onlist(,) As Integer
        Dim maxline As Integer
        Dim maxcross As Integer
        Dim cr As Integer
        Dim min As Double
        Dim sn As Double
        Dim last As Integer
        Dim flg() As Integer
        Dim p As Integer
        Dim x0 As Double
        Dim y0 As Double

        ReDim level(n - 1)     '各要素のレベル値
        ReDim x(n - 1)
        ReDim y(n - 1)
        ReDim xo(n - 1)
        ReDim yo(n - 1)
        ReDim flg(n - 1)

        'レベル値の設定
        maxwide = 0

        ' Example: arrows 0→1, 0→2, 1→3 and 2→3 give levels 1, 2, 2 and 3, so maxwide, here the
        ' number of levels, is 3.
        For i = 0 To n - 1
            level(i) = 1
            c = 0
            For j = 0 To i - 1 '上向き線(バグ回避済み)
                If a(j, i) <> "" Then  '他の要素から値が入っている。
                    If c < level(j) Then
                        c = level(j)
                    End If
                End If
            Next j
            level(i) = c + 1
            If maxwide < level(i) Then
                maxwide = level(i)
            End If
        Next i

        ReDim nw(maxwide - 1)
        ReDim nlist(maxwide - 1, n - 1)
        ReDim crosslink(maxwide - 1, n - 1)
        ReDim onlist(maxwide - 1, n - 1)

        cn = 0

        ' nlist(k, ...) lists the nodes of level k + 1 in index order, nw(k) counts them and cn
        ' ends as the size of the widest level.
        For i = 1 To maxwide
            c = 0
            For j = 0 To n - 1
                If level(j) = i Then
                    nlist(i - 1, c) = j
                    c = c + 1
                End If
            Next j
            nw(i - 1) = c
            If cn < c Then
                cn = c
            End If
        Next i

        ' With four or more levels, the trial count is fact applied to the second level's width,
        ' times 3, capped at 100; otherwise one trial runs.
        If maxwide >= 4 Then
            maxline = fact(nw(1)) * 3 'ループ回数(第2段リンク数!)
            If maxline > 100 Then
                maxline = 100 '制限
            End If
        Else
            maxline = 1 '左と中央のリンク数!
        End If

        ' The first level keeps index order in every trial.
        For j = 0 To nw(0) - 1
            crosslink(0, j) = nlist(0, j)
        Next j

        For i = 0 To maxline - 1
            For k = 0 To maxwide - 2
                For j = 0 To n - 1
                    flg(j) = 0
                Next j
                ' In the first trial each next level follows its predecessors: the previous
                ' level's nodes are walked in index order, and each node of the next level is
                ' appended when first reached. No node is left out, since a node above level 1
                ' always has a predecessor exactly one level up.
                If i = 0 Then
                    c = 0
                    For j = 0 To nw(k) - 1
                        For m = 0 To nw(k + 1) - 1
                            If a(nlist(k, j), nlist(k + 1, m)) <> "" And flg(m) = 0 Then
                                crosslink(k + 1, c) = nlist(k + 1, m)
                                c = c + 1
                                flg(m) = 1
                            End If
                        Next m
                    Next j
                Else
                    ' Later trials shuffle only the second level, drawing positions with Rnd until
                    ' each has been taken once; deeper levels are rebuilt from nlist as in the
                    ' first trial, so their order does not follow the shuffle.
                    If k = 0 Then
                        c = 0
                        Do While c < nw(k + 1)
                            m = Int(nw(k + 1) * Rnd())
                            If flg(m) = 0 Then
                                crosslink(k + 1, c) = nlist(k + 1, m)
                                c = c + 1
                                flg(m) = 1
                            End If
                        Loop
                    Else
                        c = 0
                        For j = 0 To nw(k) - 1
                            For m = 0 To nw(k + 1) - 1
                                If a(nlist(k, j), nlist(k + 1, m)) <> "" And flg(m) = 0 Then
                                    crosslink(k + 1, c) = nlist(k + 1, m)
                                    c = c + 1
                                    flg(m) = 1
                                End If
                            Next m
                        Next j
                    End If
                End If
            Next k

            '座標算出

            For k = 0 To maxwide - 1
                For j = 0 To nw(k) - 1
                    ' Worked numbers for mode 1 with cn = 3: a level of 2 nodes gives y0 = 150, so
                    ' y is 50 and 130; a level of 3 gives y0 = 120, so y is 30, 90 and 150. A
                    ' node's place in crosslink decides which slot it gets.
                    If mode = 0 Then
                        x0 = 90 * cn + 30 - 60 * nw(k)
                        x(crosslink(k, j)) = x0 / (nw(k) + 1) + (60 + x0 / (nw(k) + 1)) * j
                    Else
                        y0 = 60 * cn + 30 - 30 * nw(k)
                        y(crosslink(k, j)) = y0 / (nw(k) + 1) + (30 + y0 / (nw(k) + 1)) * j
                    End If
                Next j
            Next k
            ' The level gives the other coordinate as 60 * level - 30, so levels 1, 2 and 3 sit at
            ' 30, 90 and 150.
            For j = 0 To n - 1
                If mode = 0 Then
                    y(j) = 60 * level(j) - 30
                Else
                    x(j) = 60 * level(j) - 30
                End If
            Next j

            '矢線の長さの二乗和
            sn = 0
            ' sn sums the squared lengths over every non-empty cell of a, dummies included.
            For k = 0 To n - 1
                For j = 0 To n - 1
                    If a(k, j) <> "" Then
                        sn = sn + (x(k) - x(j)) ^ 2 + (y(k) - y(j)) ^ 2
                    End If
                Next j
            Next k

            ' The first trial is always kept, and later ones replace it only when strictly
            ' shorter, so ties keep the earlier layout.
            If i = 0 Then
                min = sn
                For k = 0 To maxwide - 1
                    For j = 0 To n - 1
                        onlist(k, j) = crosslink(k, j)
                    Next j
                Next k
                For j = 0 To n - 1
                    xo(j) = x(j)
                    yo(j) = y(j)
                Next j
            End If

            If sn < min Then
                min = sn
                For k = 0 To maxwide - 1
                    For j = 0 To n - 1
                        onlist(k, j) = crosslink(k, j)
                    Next j
                Next k
                For j = 0 To n - 1
                    xo(j) = x(j)
                    yo(j) = y(j)
                Next j
            End If
        Next i

        ' A lone node whose neighbouring levels also hold one node each moves 30 units across the
        ' level direction (y in mode 1); in a chain 0→1→2 only node 1 moves.
        For k = 0 To maxwide - 1
            If maxwide >= 3 Then
                If k >= 1 And k < maxwide - 1 Then
                    If nw(k - 1) = 1 And nw(k) = 1 And nw(k + 1) = 1 Then
                        If mode = 0 Then
                            xo(onlist(k, 0)) = xo(onlist(k, 0)) + 30
                        Else
                            yo(onlist(k, 0)) = yo(onlist(k, 0)) + 30
                        End If
                    End If
                End If
            End If
        Next k

        ' CInt rounds to the nearest whole number, with halves going to the even one.
        For k = 0 To n - 1
            ox(k) = CInt(xo(k))
            oy(k) = CInt(yo(k))
        Next k

        xyposition = 0
        Exit Function

errorhandle:
        xyposition = 1
        g_message = "要素の位置設定に問題があります。(xyposition)"
    End Function


    '最早結合点時刻計算
    Private Function esttime(ByVal node As Integer) As Double
        ' Computes a node's earliest time recursively from tdata: for each cell feeding the node,
        ' the number after its last ";" plus the source node's earliest time, keeping the largest,
        ' with node 0 as the base case at 0. The result is also stored in entime, which must
        ' already be sized.
        Dim i As Integer
        Dim pos As Integer
        Dim tval As Double
        Dim tvalue As String
        Dim maxtval As Double
        Dim pvalue As String
        Dim ppos As Integer

        If node = 0 Then
            esttime = 0
            entime(0) = 0
        Else
            maxtval = 0
            For i = 0 To maxnode - 1
                If tdata(i, node) <> "" Then
                    pos = InStrRev(tdata(i, node), ";")
                    tvalue = SRight(tdata(i, node), Len(tdata(i, node)) - pos)
                    tval = Val(tvalue) + esttime(i)
                End If
                If tval > maxtval Then
                    maxtval = tval
                End If
            Next i
            esttime = maxtval
            entime(node) = maxtval
        End If

    End Function

    'PERTの最早・最遅結合点時刻計算
    Private Function set_pert(ByVal mode As Integer) As Integer
        ' Computes PERT node times from gr_data. The forward pass, in index order, gives each node
        ' the largest entime of a source node plus that arrow's value. The backward pass starts
        ' the last node at its earliest time and gives every other node the smallest lntime of a
        ' target node minus that arrow's value. Both passes need every arrow to run from a lower
        ' to a higher index. Mode 0 writes only earliest times into the node labels, mode 1 writes
        ' both.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim j As Integer
        Dim lnt As Double
        Dim ptmp As String
        Dim ppos As Integer
        Dim tvalue As String
        Dim tval As Double
        Dim minlntime As Double


        ReDim entime(maxnode - 1)   '最早結合点時刻
        ReDim lntime(maxnode - 1)   '最遅結合点時刻

        '最早結合点時刻の計算
        For j = 0 To maxnode - 1
            If j = 0 Then
                entime(0) = 0
            Else
                lnt = 0
                For i = 0 To maxnode - 1
                    ptmp = gr_data(i + 1, j + 1)
                    If ptmp <> "" Then
                        ppos = InStrRev(ptmp, ";")
                        tvalue = SRight(ptmp, Len(ptmp) - ppos)
                        tval = Val(tvalue) + entime(i)
                        If lnt < tval Then
                            lnt = tval
                        End If
                    End If
                Next i
                entime(j) = lnt
            End If
        Next j
        '最遅結合点時刻の計算
        For j = maxnode - 1 To 0 Step -1
            If j = maxnode - 1 Then
                lntime(maxnode - 1) = entime(maxnode - 1)
            Else
                ' A node without outgoing arrows keeps the last node's latest time.
                minlntime = lntime(maxnode - 1)
                For i = 0 To maxnode - 1
                    ptmp = gr_data(j + 1, i + 1)
                    If ptmp <> "" Then
                        ppos = InStrRev(ptmp, ";")
                        tvalue = SRight(ptmp, Len(ptmp) - ppos)
                        tval = lntime(i) - Val(tvalue)
                        If minlntime > tval Then
                            minlntime = tval
                        End If
                    End If
                Next i
                lntime(j) = minlntime
            End If
        Next j

        For j = 0 To maxnode - 1
            If mode = 0 Then
                ' Column maxnode + 7 is the last attribute column set_grdata wrote, so maxnode
                ' must equal gr_rownumber here; the example's end node would read "[7/7]" in mode
                ' 1.
                gr_data(j + 1, maxnode + 7) = "[" & Format(entime(j), "") & "/   ]"
            ElseIf mode = 1 Then
                gr_data(j + 1, maxnode + 7) = "[" & Format(entime(j), "") & "/" & Format(lntime(j), "") & "]"
            End If
        Next j
        
        ' Return 0 precedes the handler label, so success never reaches it.
        Return 0

errorhandle:
        set_pert = 1
        g_message = "PERTの計算に問題があります。(set_pert)"
    End Function

    '日程表の設定
    Private Function set_dtable() As Integer
        ' Fills dtable for each task from the arrow labelled with its name. With start node j and
        ' end node k, ES is entime(j), EF adds the duration, LF is lntime(k), LS subtracts the
        ' duration, free float is entime(k) - entime(j) - duration and total float is LS - ES. In
        ' set_pert's example, B on 1→3 with 4 days gives 3, 7, 3, 7, 0, 0 and is critical, while C
        ' on 0→2 with 5 days gives 0, 5, 2, 7, 0, 2. set_pert must have run first.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim cn As Integer
        Dim pn1 As Integer
        Dim pn2 As Integer
        Dim ptask As String
        Dim ppos As Integer

        ReDim dtable(maxtask - 1, 7)
        'あらかじめ最早結合点時刻、最遅結合点時刻を求めておく必要がある。
        For i = 0 To maxtask - 1
            dtable(i, 0) = taskvalue(i)
        Next i
        For i = 0 To maxtask - 1
            For j = 0 To maxnode - 1
                cn = 0
                For k = 0 To maxnode - 1
                    ppos = InStr(1, gr_data(j + 1, k + 1), ";")
                    If ppos > 0 Then
                        ptask = SLeft(gr_data(j + 1, k + 1), ppos - 1)
                        ' If a name is on several arrows the last one in row-major order decides
                        ' the row, and a task on no arrow keeps zeros in columns 1 to 7.
                        If ptask = taskname(i) Then
                            dtable(i, 1) = entime(j)
                            dtable(i, 2) = entime(j) + taskvalue(i)
                            dtable(i, 3) = lntime(k) - taskvalue(i)
                            dtable(i, 4) = lntime(k)
                            dtable(i, 5) = entime(k) - entime(j) - taskvalue(i)
                            dtable(i, 6) = dtable(i, 3) - dtable(i, 1)
                            ' The Double total float is compared exactly with 0 to set the
                            ' critical flag.
                            If dtable(i, 6) = 0 Then
                                dtable(i, 7) = 1
                            Else
                                dtable(i, 7) = 0
                            End If
                        End If
                    End If
                Next k
            Next j
        Next i
        set_dtable = 0
        Exit Function

errorhandle:
        set_dtable = 1
        g_message = "日程表の設定に問題があります。(set_dtable)"
    End Function

    '日程表
    Private Sub cmdSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchedule.Click
        ' Builds the schedule table: the diagram data steps run as for the time buttons, without
        ' the confirmation prompt, then set_pert(1) and set_dtable, and the rows are ordered and
        ' written to a new result grid. The Else branch covers every state other than task-list
        ' mode.
        On Error GoTo errorhandle
        Dim ret As Integer
        Dim i As Integer
        Dim j As Integer
        Dim dt() As Double
        Dim dt2() As String
        Dim tskorder() As Integer

        g_message = "データの内容に問題があります。"

        If rdbTList.Checked = True Then

            ret = set_task()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_taskdata()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = task_catinate()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_order()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_grdata()
            If ret = 1 Then
                GoTo errorhandle
            End If

        Else
            If IsNothing(g_frmGraphEdit) = True Then
                g_message = "グラフィックエディタが開いていません。"
                GoTo errorhandle
            Else
                g_frmGraphEdit.set_gdata()

                ret = reset_grorder()
                If ret = 1 Then
                    GoTo errorhandle
                End If

                ret = to_grdata()
                If ret = 1 Then
                    GoTo errorhandle
                End If
            End If
        End If

        ret = set_pert(1)
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = set_dtable()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ' tskorder starts as 0 to maxtask - 1, and rows are written in its order; rdbOrder2 hands
        ' it to bubble_sort with each task's earliest start, rdbOrder3 to str_bubble_sort with the
        ' names, and otherwise grid order is kept.
        ReDim tskorder(maxtask - 1)
        For i = 0 To maxtask - 1
            tskorder(i) = i
        Next i

        If rdbOrder2.Checked = True Then
            ReDim dt(maxtask - 1)
            For i = 0 To maxtask - 1
                dt(i) = dtable(i, 1)
            Next i

            ret = bubble_sort(maxtask, dt, tskorder, 0)
            If ret = 1 Then
                GoTo errorhandle
            End If
        ElseIf rdbOrder3.Checked = True Then
            ReDim dt2(maxtask - 1)
            For i = 0 To maxtask - 1
                dt2(i) = taskname(i)
            Next i

            ret = str_bubble_sort(maxtask, dt2, tskorder, 0)
            If ret = 1 Then
                GoTo errorhandle
            End If
        End If

        '結果表示の設定
        g_resgridrow = maxtask
        g_resgridcol = 8
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "作業時間"
        g_resgriddata(0, 2) = "最早開始"
        g_resgriddata(0, 3) = "最早終了"
        g_resgriddata(0, 4) = "最遅開始"
        g_resgriddata(0, 5) = "最遅終了"
        g_resgriddata(0, 6) = "Free Float"
        g_resgriddata(0, 7) = "Total Float"
        g_resgriddata(0, 8) = "Critical Path"

        For i = 0 To maxtask - 1
            g_resgriddata(i + 1, 0) = taskname(tskorder(i))
            For j = 0 To 7
                g_resgriddata(i + 1, j + 1) = Format(dtable(tskorder(i), j), "")
            Next j
        Next i
        g_resgridcaption = "日程表"
        ' The old result window is disposed, and the new frmResultGrid is created only after the
        ' g_resgrid globals are filled.
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New CAnalysis.frmResultGrid

        Exit Sub

errorhandle:
        MsgBox(g_message)

    End Sub

    Private Sub cmdGEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGEdit.Click
        ' After confirmation any open editor is disposed and a fresh one is created.
        On Error GoTo errorhandle
        Dim ret As Integer

        g_message = "グラフィックエディタが開けません。"

        If IsNothing(g_frmGraphEdit) = False Then
            ret = MsgBox("現在のグラフィックデータは破棄されます。よろしいですか？", MsgBoxStyle.OkCancel)
            If ret = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        gr_buttonmode = 5
        If IsNothing(g_frmGraphEdit) = False Then
            g_frmGraphEdit.Dispose()
        End If
        g_frmGraphEdit = New CAnalysis.frmGraphEdit

        Exit Sub
errorhandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


    Private Sub cmdGInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGInput.Click
        ' Needs an open editor; after confirmation it calls g_frmGridEdit.set_org and the editor's
        ' set_gdata, then hands gr_rownumber, gr_colnumber and gr_data to set_currentgrid.
        On Error GoTo errorhandle
        Dim ret As Integer

        g_message = "グラフィックデータが読めません。"

        If IsNothing(g_frmGraphEdit) = False Then
            ret = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
            If ret = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        Else
            MsgBox("グラフィックエディタが開いていません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        g_frmGridEdit.set_org()
        g_frmGraphEdit.set_gdata()
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)

        Exit Sub
errorhandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdGOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGOutput.Click
        ' Copies the current grid page, header row and column included, into gr_data and sends it
        ' to the editor.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim j As Integer
        Dim ret As Integer

        g_message = "このデータではグラフィックエディタへの出力はできません。(cmdGOutput)"

        ret = MsgBox("グリッドデータをグラフィック出力します。よろしいですか。", MsgBoxStyle.OkCancel)
        If ret = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        ' A page with as many columns as rows is refused; tables built by set_grdata have seven
        ' more columns than rows.
        If g_rownumber(g_currentpage) = g_colnumber(g_currentpage) Then
            GoTo errorhandle
        End If

        gr_rownumber = g_rownumber(g_currentpage)
        gr_colnumber = g_colnumber(g_currentpage)
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For i = 0 To gr_rownumber
            For j = 0 To gr_colnumber
                gr_data(i, j) = g_grid(g_currentpage, i, j)
            Next j
        Next i

        gr_buttonmode = 5
        If IsNothing(g_frmGraphEdit) = True Then
            g_frmGraphEdit = New CAnalysis.frmGraphEdit
        End If

        ret = g_frmGraphEdit.set_pgdata()
        If ret = 1 Then
            GoTo errorhandle
        End If

        g_frmGraphEdit.Focus()

        Exit Sub
errorhandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub rdbDData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDData.CheckedChanged
        ' Diagram mode: the arrow-diagram button and the first ordering choice are disabled, and
        ' earliest-start ordering is selected.
        cmdADiagram.Enabled = False
        cmdENTime.Enabled = True
        cmdLNTime.Enabled = True
        cmdCritical.Enabled = True
        cmdSchedule.Enabled = True
        rdbOrder1.Enabled = False
        rdbOrder2.Checked = True
    End Sub

    Private Sub rdbTList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbTList.CheckedChanged
        ' Task-list mode: of the computing buttons, only arrow diagram and schedule are enabled.
        cmdADiagram.Enabled = True
        cmdENTime.Enabled = False
        cmdLNTime.Enabled = False
        cmdCritical.Enabled = False
        cmdSchedule.Enabled = True
        rdbOrder1.Enabled = True
    End Sub

    Private Sub cmdADiagram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdADiagram.Click
        ' Rebuilds the diagram from the grid through the five task-list steps and sends it to the
        ' editor without computing any times.
        On Error GoTo errorhandle
        Dim ret As Integer

        g_message = "アローダイアグラムの作成に問題があります。"

        If IsNothing(g_frmGraphEdit) = False Then
            ret = MsgBox("現在のグラフィックエディタの内容が破棄されます。よろしいですか？", MsgBoxStyle.OkCancel)
            If ret = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        ret = set_task()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = set_taskdata()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = task_catinate()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = set_order()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = set_grdata()
        If ret = 1 Then
            GoTo errorhandle
        End If

        'Graphic Editor の作成 

        gr_buttonmode = 5
        If IsNothing(g_frmGraphEdit) = True Then
            g_frmGraphEdit = New CAnalysis.frmGraphEdit
        End If

        ret = g_frmGraphEdit.set_pgdata()
        If ret = 1 Then
            GoTo errorhandle
        End If

        Exit Sub

errorhandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdENTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdENTime.Click
        ' Same flow as cmdLNTime_Click but with set_pert(0), so node labels show only earliest
        ' times.
        On Error GoTo errorhandle
        Dim ret As Integer

        g_message = "データの内容に問題があります。"

        If rdbTList.Checked = True Then
            If IsNothing(g_frmGraphEdit) = False Then
                ret = MsgBox("現在のグラフィックエディタの内容が破棄されますが、よろしいですか？", MsgBoxStyle.OkCancel)
                If ret = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
        End If

        If rdbTList.Checked = True Then
            ret = set_task()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_taskdata()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = task_catinate()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_order()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_grdata()
            If ret = 1 Then
                GoTo errorhandle
            End If
        ElseIf rdbDData.Checked = True Then
            If IsNothing(g_frmGraphEdit) = True Then
                g_message = "グラフィックエディタが開いていません。"
                GoTo errorhandle
            Else
                g_frmGraphEdit.set_gdata()

                ret = reset_grorder()
                If ret = 1 Then
                    GoTo errorhandle
                End If

                ret = to_grdata()
                If ret = 1 Then
                    GoTo errorhandle
                End If
            End If
        End If

        ret = set_pert(0)
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = reset_critical()
        If ret = 1 Then
            GoTo errorhandle
        End If

        'GraphicEditor の生成
        gr_buttonmode = 5
        If IsNothing(g_frmGraphEdit) = True Then
            g_frmGraphEdit = New CAnalysis.frmGraphEdit
        End If

        ret = g_frmGraphEdit.set_pgdata()
        If ret = 1 Then
            GoTo errorhandle
        End If

        g_frmGraphEdit.Focus()

        Exit Sub

errorhandle:
        MsgBox(g_message)

    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        ' Resets the editor's diagram to its plain form: gr_data is reordered and scanned as in
        ' diagram mode, critical codes go back to 27 and every node label becomes "[   /   ]"; no
        ' times are computed.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim ret As Integer

        g_message = "データの内容に問題があります。"

        g_frmGraphEdit.set_gdata()

        ret = reset_grorder()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = to_grdata()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = reset_critical()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ' Column gr_rownumber + 7 is the time-label column set_grdata and set_pert write.
        For i = 0 To gr_rownumber - 1
            gr_data(i + 1, gr_rownumber + 7) = "[   /   ]"
        Next i

        'GraphicEditor の生成
        gr_buttonmode = 5
        If IsNothing(g_frmGraphEdit) = True Then
            g_frmGraphEdit = New CAnalysis.frmGraphEdit
        End If

        ret = g_frmGraphEdit.set_pgdata()
        If ret = 1 Then
            GoTo errorhandle
        End If

        g_frmGraphEdit.Focus()

        Exit Sub

errorhandle:
        MsgBox(g_message)
    End Sub

    Private Sub cmdGAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGAdd.Click
        ' Needs an open editor; sets g_editaddmode to 1 and calls the grid editor's M_I_PAdd_Click
        ' before cmdGInput_Click, which still asks for confirmation before writing the editor data
        ' to the grid.
        If IsNothing(g_frmGraphEdit) = True Then
            MsgBox("グラフィックエディタが開いていません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        g_editaddmode = 1
        g_frmGridEdit.M_I_PAdd_Click(sender, e)
        Call cmdGInput_Click(sender, e)
        g_frmGridEdit.grdData.Focus()
    End Sub

    Private Sub cmdGTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGTable.Click
        ' Builds a simple Gantt chart with the same data steps as cmdSchedule_Click: one column
        ' per day up to the largest latest finish, "■" on days from ES up to EF and "□" from EF up
        ' to LF. Example: ES 0, EF 5 and LF 7 fill 0-based days 0 to 4 and leave days 5 and 6
        ' open, shown in grid columns 1 to 7.
        On Error GoTo errorhandle
        Dim ret As Integer
        Dim i As Integer
        Dim j As Integer
        Dim dt() As Double
        Dim dt2() As String
        Dim ds As Integer
        Dim tskorder() As Integer

        g_message = "データの内容に問題があります。"

        If rdbTList.Checked = True Then
            ret = set_task()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_taskdata()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = task_catinate()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_order()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_grdata()
            If ret = 1 Then
                GoTo errorhandle
            End If

        Else
            If IsNothing(g_frmGraphEdit) = True Then
                g_message = "グラフィックエディタが開いていません。"
                GoTo errorhandle
            Else
                g_frmGraphEdit.set_gdata()

                ret = reset_grorder()
                If ret = 1 Then
                    GoTo errorhandle
                End If

                ret = to_grdata()
                If ret = 1 Then
                    GoTo errorhandle
                End If
            End If
        End If

        ret = set_pert(1)
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = set_dtable()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ReDim tskorder(maxtask - 1)
        For i = 0 To maxtask - 1
            tskorder(i) = i
        Next i

        If rdbOrder2.Checked = True Then
            ReDim dt(maxtask - 1)
            For i = 0 To maxtask - 1
                dt(i) = dtable(i, 1)
            Next i

            ret = bubble_sort(maxtask, dt, tskorder, 0)
            If ret = 1 Then
                GoTo errorhandle
            End If
        ElseIf rdbOrder3.Checked = True Then
            ReDim dt2(maxtask - 1)
            For i = 0 To maxtask - 1
                dt2(i) = taskname(i)
            Next i

            ret = str_bubble_sort(maxtask, dt2, tskorder, 0)
            If ret = 1 Then
                GoTo errorhandle
            End If
        End If

        ' ds is an Integer, so a fractional latest finish is rounded when stored.
        ds = 0
        For i = 0 To maxtask - 1
            If dtable(i, 4) > ds Then
                ds = dtable(i, 4)
            End If
        Next i

        '結果表示の設定
        g_resgridrow = maxtask
        g_resgridcol = ds
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For i = 0 To maxtask - 1
            g_resgriddata(i + 1, 0) = taskname(tskorder(i))
            For j = 0 To ds - 1
                ' Day headers 1 to ds are written only during the first task's row.
                If i = 0 Then
                    g_resgriddata(0, j + 1) = Format(j + 1, "")
                End If
                If j >= dtable(tskorder(i), 1) And j < dtable(tskorder(i), 2) Then
                    g_resgriddata(i + 1, j + 1) = "■"
                ElseIf j >= dtable(tskorder(i), 2) And j < dtable(tskorder(i), 4) Then
                    g_resgriddata(i + 1, j + 1) = "□"
                End If
            Next j
        Next i
        g_resgridcaption = "簡易ガントチャート"
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New CAnalysis.frmResultGrid

        ' Column widths are set after the result window exists, then set_grsize is called with 1.
        For i = 0 To g_resgridcol - 1
            g_frmResultGrid.grdData.Columns(i).Width = 25
        Next i
        g_frmResultGrid.set_grsize(1)

        Exit Sub

errorhandle:
        MsgBox(g_message)

    End Sub

    'グラフィックデータから最早・最遅結合点時刻の赤表示をリセット
    Private Function reset_critical() As Integer
        ' Turns every arrow code 28 back to 27, rebuilding the cell from the label, the new code
        ' and the unchanged rest; cells without ";" stay as they are. Errors return 1 without
        ' touching g_message, so the caller's default message is shown.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim j As Integer
        Dim pos As Integer
        Dim tnode As String
        Dim txt As String
        Dim pos2 As Integer
        Dim ccode As String
        Dim rns As String

        For i = 0 To maxnode - 1
            For j = 0 To maxnode - 1

                pos = InStr(1, gr_data(i + 1, j + 1), ";")
                If pos > 0 Then
                    tnode = SLeft(gr_data(i + 1, j + 1), pos - 1)
                    txt = SRight(gr_data(i + 1, j + 1), Len(gr_data(i + 1, j + 1)) - pos)
                    pos2 = InStr(1, txt, ";")
                    ccode = SLeft(txt, pos2 - 1)
                    If ccode = "28" Then
                        rns = SRight(txt, Len(txt) - pos2)
                        gr_data(i + 1, j + 1) = tnode & ";" & Format(27, "") & ";" & rns
                    End If
                End If
            Next j
        Next i

        Return 0

errorhandle:
        Return 1

    End Function

    'グラフィックデータから最早・最遅結合点時刻の赤表示をセット
    Private Function set_critical() As Integer
        ' Switches code 27 to 28 on arrows whose label names a task flagged critical in dtable
        ' column 7, leaving dummies (code 25) and unmatched labels alone. set_dtable must run
        ' first, and taskname must list tasks in dtable's order.
        On Error GoTo errorhandle
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim pos As Integer
        Dim tnode As String
        Dim atask As String
        Dim pos2 As Integer
        Dim txt As String
        Dim ccode As String
        Dim txt2 As String
        Dim ccode2 As String
        Dim rns As String

        For i = 0 To maxnode - 1
            For j = 0 To maxnode - 1
                pos = InStr(1, gr_data(i + 1, j + 1), ";")
                If pos > 0 Then
                    tnode = SLeft(gr_data(i + 1, j + 1), pos - 1)
                    For k = 0 To maxtask - 1
                        If tnode = taskname(k) Then
                            If dtable(k, 7) = 1 Then 'クリティカルパス
                                txt = SRight(gr_data(i + 1, j + 1), Len(gr_data(i + 1, j + 1)) - pos)
                                pos2 = InStr(1, txt, ";")
                                ccode = SLeft(txt, pos2 - 1)
                                If ccode = "27" Then
                                    rns = SRight(txt, Len(txt) - pos2)
                                    gr_data(i + 1, j + 1) = tnode & ";" & Format(28, "") & ";" & rns
                                End If
                            End If
                            ' The first task with a matching name decides, whether or not it is
                            ' critical.
                            Exit For
                        End If
                    Next k
                End If
            Next j
        Next i

        Return 0

errorhandle:
        Return 1

    End Function

    Private Sub cmdCritical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCritical.Click
        ' Runs the full chain: diagram data, set_pert(1), set_dtable, the critical-path marking
        ' and hand-off to the editor.
        On Error GoTo errorhandle
        Dim ret As Integer

        g_message = "データの内容に問題があります。"

        If rdbTList.Checked = True Then
            If IsNothing(g_frmGraphEdit) = False Then
                ret = MsgBox("現在のグラフィックエディタの内容が破棄されますが、よろしいですか？", MsgBoxStyle.OkCancel)
                If ret = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
        End If

        If rdbTList.Checked = True Then
            ret = set_task()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_taskdata()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = task_catinate()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_order()
            If ret = 1 Then
                GoTo errorhandle
            End If

            ret = set_grdata()
            If ret = 1 Then
                GoTo errorhandle
            End If
        ElseIf rdbDData.Checked = True Then
            If IsNothing(g_frmGraphEdit) = True Then
                g_message = "グラフィックエディタが開いていません。"
                GoTo errorhandle
            Else
                g_frmGraphEdit.set_gdata()

                ret = reset_grorder()
                If ret = 1 Then
                    GoTo errorhandle
                End If

                ret = to_grdata()
                If ret = 1 Then
                    GoTo errorhandle
                End If
            End If
        End If

        ret = set_pert(1)
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = set_dtable()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ' Clearing before set_critical keeps marks from an earlier run off tasks that are no
        ' longer critical.
        ret = reset_critical()
        If ret = 1 Then
            GoTo errorhandle
        End If

        ret = set_critical()
        If ret = 1 Then
            GoTo errorhandle
        End If

        'GraphicEditor の生成
        gr_buttonmode = 5
        If IsNothing(g_frmGraphEdit) = True Then
            g_frmGraphEdit = New CAnalysis.frmGraphEdit
        End If

        ret = g_frmGraphEdit.set_pgdata()
        If ret = 1 Then
            GoTo errorhandle
        End If

        g_frmGraphEdit.Focus()

        Exit Sub

errorhandle:
        MsgBox(g_message)

    End Sub

End Class
