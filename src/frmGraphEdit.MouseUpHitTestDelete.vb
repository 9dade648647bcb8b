' Handles mouse release on the graph picture box, and either finishes a selection or drag or
' applies the current tool code in gselect. A tool can add a node to vdata, add or rewrite an
' arrow in adata, switch a node's mode, move a node to the front or back, or delete nodes and
' arrows. Arrows refer to nodes only by their vdata index, so every insert, move or delete
' renumbers adata start and dest. Codes 41 to 45 and delvar2/delarrow2 use a different layout, in
' which adata(i) belongs to node i and maxarrow is kept equal to maxvar. Hit tests (chkvar,
' chkarrow, chkarc, chkarrow2) return an index or -1, and most changes are saved with set_sdata
' before the repaint.
Option Compare Text

Partial Public Class frmGraphEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing while seditmode is 1 or more. Any runtime error jumps to the empty handler at
    ''' the end, which leaves a partly applied change in place and skips the final movemode reset
    ''' and repaint.
    ''' </summary>
    Private Sub mup(ByVal x As Integer, ByVal y As Integer)
        On Error GoTo EnErr

        If seditmode >= 1 Then
            Exit Sub
        End If

        Dim i, k As Integer

        ' With no tool active, a release ends a selection. selmode 1 becomes 2 if chkselect finds
        ' anything selected; otherwise the selection is reset to 0.
        If gselect = 0 Then
            Dim select_no As Integer

            If selmode = 1 Then
                select_no = chkselect()
                If select_no = 0 Then
                    selmode = 0
                    resetselect()
                Else
                    selmode = 2
                End If
            ElseIf selmode = 2 Then
                ' In selmode 2 with mselmode 1, setallarrow is applied to citem and the result is
                ' saved before the selection is checked again.
                If mselmode = 1 Then
                    setallarrow(citem)
                    set_sdata()
                End If
            End If

            ' The selection is checked again on every path through this branch, so selmode always
            ' ends as 0 or 2 here.
            select_no = chkselect()
            If select_no = 0 Then
                selmode = 0
                resetselect()
            Else
                selmode = 2
            End If

            ' A drag that ended with this release (movemode 1 or more) is saved once here.
            If movemode >= 1 Then
                set_sdata()
                movemode = 0
            End If


        ElseIf gselect >= 1 And gselect <= 8 Then '変数選択時（上位ボタン）
            ' A node is placed only when the release did not end a drag. After a drag, the
            ' selection is only reset.
            If movemode = 0 Then
                ' Code 8 nodes are inserted at index 0 instead of appended. Every node shifts up
                ' one slot, and every arrow's start and dest are incremented so they keep pointing
                ' at the same nodes. For example, an arrow 2→5 becomes 3→6.
                If gselect = 8 Then
                    maxvar = maxvar + 1
                    For i = maxvar - 1 To 1 Step -1
                        vdata(i) = vdata(i - 1)
                    Next

                    For k = 0 To maxarrow - 1
                        adata(k).start = adata(k).start + 1
                        adata(k).dest = adata(k).dest + 1
                    Next

                    vdata(0).mode = gselect
                    vdata(0).sname = "タイトル"
                    ' Code 8 boxes are twice the normal rectangle in each direction and are
                    ' centred on the click.
                    vdata(0).left = x - rectwidth
                    vdata(0).width = 2 * rectwidth
                    vdata(0).top = y - rectheight
                    vdata(0).height = 2 * rectheight
                    vdata(0).value = ""
                Else
                    ' Other codes fill slot maxvar, which is counted in only by the increment at
                    ' the end of this branch.
                    vdata(maxvar).mode = gselect
                    If gselect = 6 Then
                        vdata(maxvar).sname = newname("D")
                    ElseIf gselect = 7 Then
                        vdata(maxvar).sname = ""
                    ElseIf gselect = 3 Then
                        vdata(maxvar).sname = "要素"
                    ElseIf gselect = 4 Then
                        vdata(maxvar).sname = "コメント"
                    Else
                        vdata(maxvar).sname = newname("v")
                    End If
                    ' Code 2 gets a square of side rectheight, code 7 gets a 5-pixel marker around
                    ' the click, and the rest get rectwidth by rectheight. Each is centred on the
                    ' click: for example, x=100 with rectwidth 60 gives left 70.
                    If gselect = 2 Then
                        vdata(maxvar).left = x - rectheight / 2
                        vdata(maxvar).width = rectheight
                    ElseIf gselect = 7 Then
                        vdata(maxvar).left = x - 2
                        vdata(maxvar).width = 5
                    Else
                        vdata(maxvar).left = x - rectwidth / 2
                        vdata(maxvar).width = rectwidth
                    End If
                    If gselect = 7 Then
                        vdata(maxvar).top = y - 2
                        vdata(maxvar).height = 5
                    Else
                        vdata(maxvar).top = y - rectheight / 2
                        vdata(maxvar).height = rectheight
                    End If
                    ' Codes 3, 4, 6 and 7 start with an empty value; the others start with "0".
                    If gselect = 3 Or gselect = 4 Or (gselect >= 6 And gselect <= 8) Then
                        vdata(maxvar).value = ""
                    Else
                        vdata(maxvar).value = "0"
                    End If
                    resetselect()
                    maxvar = maxvar + 1
                End If

            Else
                resetselect()
                movemode = 0
            End If
            set_sdata()

        ElseIf gselect = 9 Then '-----------------------------------------分岐点選択時
            ' Code 9 nodes are half the usual rectangle height. Both their name and their value
            ' start as "0".
            If movemode = 0 Then
                vdata(maxvar).mode = gselect
                vdata(maxvar).sname = "0"
                vdata(maxvar).left = x - rectwidth / 2
                vdata(maxvar).width = rectwidth
                vdata(maxvar).top = y - rectheight / 4
                vdata(maxvar).height = rectheight / 2
                vdata(maxvar).value = "0"
                resetselect()
                maxvar = maxvar + 1
            Else
                resetselect()
                movemode = 0
            End If
            set_sdata()

        ElseIf gselect >= 11 And gselect <= 19 Then '--------------------------------------変数選択時（下位ボタン）
            ' Names come from newname with a one-letter prefix. The exceptions are codes 13 to 16,
            ' which use a fixed operator symbol, and 19, which uses a fixed name. For code 17, the
            ' case of the prefix depends on gr_buttonmode.
            If movemode = 0 Then
                vdata(maxvar).mode = gselect
                If gselect = 11 Then
                    vdata(maxvar).sname = newname("f")
                ElseIf gselect = 17 Then
                    If gr_buttonmode = 4 Then
                        vdata(maxvar).sname = newname("C")
                    Else
                        vdata(maxvar).sname = newname("c")
                    End If
                ElseIf gselect = 18 Then
                    vdata(maxvar).sname = newname("b")
                ElseIf gselect = 19 Then
                    vdata(maxvar).sname = "cloud"
                ElseIf gselect = 13 Then
                    vdata(maxvar).sname = "＋"
                ElseIf gselect = 14 Then
                    vdata(maxvar).sname = "－"
                ElseIf gselect = 15 Then
                    vdata(maxvar).sname = "×"
                ElseIf gselect = 16 Then
                    vdata(maxvar).sname = "÷"
                Else
                    vdata(maxvar).sname = newname("e")
                End If
                ' Codes 12 and 17 to 19 are circles of diameter ellheight. Codes 13 to 16 are
                ' circles two thirds that size, and the rest are ellwidth by ellheight. For
                ' example, ellheight 30 gives an operator circle of 20 pixels with left = x - 10.
                If gselect = 12 Or gselect = 17 Or gselect = 18 Or gselect = 19 Then
                    vdata(maxvar).left = x - ellheight / 2
                    vdata(maxvar).width = ellheight
                    vdata(maxvar).top = y - ellheight / 2
                    vdata(maxvar).height = ellheight
                ElseIf gselect >= 13 And gselect <= 16 Then
                    vdata(maxvar).left = x - ellheight / 3
                    vdata(maxvar).width = ellheight * 2 / 3
                    vdata(maxvar).top = y - ellheight / 3
                    vdata(maxvar).height = ellheight * 2 / 3
                Else
                    vdata(maxvar).left = x - ellwidth / 2
                    vdata(maxvar).width = ellwidth
                    vdata(maxvar).top = y - ellheight / 2
                    vdata(maxvar).height = ellheight
                End If
                If gselect = 17 Then
                    vdata(maxvar).value = ""
                Else
                    vdata(maxvar).value = "0"
                End If
                resetselect()
                maxvar = maxvar + 1
            Else
                resetselect()
                movemode = 0
            End If
            set_sdata()

        ElseIf gselect >= 21 And gselect <= 29 Then '--------------------------------------------------矢印（直線）選択時
            Dim eno, chk As Integer
            ' The straight-arrow tools finish an arrow whose start node is already in
            ' adata(maxarrow); this release supplies the destination node under the cursor. A
            ' release on empty space, or on the start node itself, commits nothing. chkvar also
            ' updates edge.
            eno = chkvar(x, y)
            If eno >= 0 And adata(maxarrow).start <> eno Then
                ' If prevarrow returns -1, the pending slot is committed as a new arrow by
                ' incrementing maxarrow. Any other result is used as the index of an existing
                ' arrow, which is rewritten in place.
                chk = prevarrow(adata(maxarrow).start, eno, gselect)
                If chk = -1 Then
                    adata(maxarrow).mode = gselect
                    ' The name and value depend on the code and gr_buttonmode: a fixed dummy name
                    ' with "0", empty strings, or a fresh newname("a") with "0".
                    If gselect = 25 And gr_buttonmode = 5 Then
                        adata(maxarrow).sname = "@dum"
                        adata(maxarrow).value = "0"
                    ElseIf (gselect = 22 Or gselect = 23) And (gr_buttonmode = 2 Or gr_buttonmode = 7) Then
                        adata(maxarrow).sname = ""
                        adata(maxarrow).value = ""
                    Else
                        adata(maxarrow).sname = newname("a")
                        adata(maxarrow).value = "0"
                    End If
                    adata(maxarrow).dest = eno
                    maxarrow = maxarrow + 1
                Else
                    ' When an existing arrow is rewritten, codes 27 and 28 keep its current name
                    ' and value; only its mode and endpoints change.
                    adata(chk).mode = gselect
                    If gselect = 25 And gr_buttonmode = 5 Then
                        adata(chk).sname = "@dum"
                        adata(chk).value = "0"
                    ElseIf (gselect = 22 Or gselect = 23) And (gr_buttonmode = 2 Or gr_buttonmode = 7) Then
                        adata(chk).sname = ""
                        adata(chk).value = ""
                    ElseIf gselect = 27 Then
                    ElseIf gselect = 28 Then
                    Else
                        adata(chk).sname = newname("a")
                        adata(chk).value = "0"
                    End If
                    adata(chk).start = adata(maxarrow).start
                    adata(chk).dest = eno
                End If
                set_sdata()
            End If

        ElseIf gselect >= 31 And gselect <= 39 Then '------------------------------------------矢印（弧）選択時
            ' Arc tools follow the same commit-or-rewrite pattern. Names use the prefix "r",
            ' except code 32 with gr_buttonmode 1, and the value is reset to "0" both for new and
            ' for rewritten arcs.
            Dim eno, chk As Integer
            eno = chkvar(x, y)
            If eno >= 0 And adata(maxarrow).start <> eno Then
                chk = prevarrow(adata(maxarrow).start, eno, gselect)
                If chk = -1 Then
                    adata(maxarrow).mode = gselect
                    If gselect = 32 And gr_buttonmode = 1 Then
                        adata(maxarrow).sname = newname("a")
                    Else
                        adata(maxarrow).sname = newname("r")
                    End If
                    adata(maxarrow).dest = eno
                    adata(maxarrow).value = "0"
                    maxarrow = maxarrow + 1
                Else
                    adata(chk).mode = gselect
                    If gselect = 32 And gr_buttonmode = 1 Then
                        adata(chk).sname = newname("a")
                    Else
                        adata(chk).sname = newname("r")
                    End If
                    adata(chk).start = adata(maxarrow).start
                    adata(chk).dest = eno
                    adata(chk).value = "0"
                End If
                set_sdata()
            End If

        ElseIf gselect = 41 Then '--------------------------------特性選択時
            ' Code 41 works only on an empty diagram. It creates node 0, sized from its label text
            ' plus a 10-pixel margin, and gives it its own entry adata(0) that points to itself
            ' with value 1.
            If movemode = 0 Then
                If maxvar >= 1 Then
                    Exit Sub
                End If
                vdata(0).mode = 41
                vdata(0).sname = "特性"
                Dim width0 As Integer
                width0 = gtextwidth(vdata(0).sname, myfont.Size)
                vdata(0).width = width0 + 10
                vdata(0).height = myfont.Height + 10
                vdata(0).left = x - vdata(0).width / 2
                vdata(0).top = y - vdata(0).height / 2
                vdata(0).value = Format(1)
                maxvar = 1
                resetselect()

                adata(0).mode = 45
                adata(0).start = 0
                adata(0).dest = 0
                adata(0).value = Format(1)
                ' From here on, maxarrow follows maxvar, so each node has an adata entry at its
                ' own index. The tool then changes to 42 and focus moves to cmdSel2.
                maxarrow = maxvar
                gselect = 42
                cmdSel2.Focus()
            End If
            set_sdata()

        ElseIf gselect = 42 Then '------------------------------------------要因選択時
            ' Code 42 needs node 0 to exist. A new node gets a 6-pixel margin around its label and
            ' value 0, and maxarrow is set to the new maxvar, so the node's adata entry at the
            ' same index counts as in use.
            If maxvar = 0 Then
                Exit Sub
            End If
            If movemode = 0 Then
                vdata(maxvar).mode = 42
                vdata(maxvar).sname = newname("要因")
                Dim width0 As Integer
                width0 = gtextwidth(vdata(maxvar).sname, myfont.Size)
                vdata(maxvar).width = width0 + 6
                vdata(maxvar).height = myfont.Height + 6
                vdata(maxvar).left = x - vdata(maxvar).width / 2
                vdata(maxvar).top = y - vdata(maxvar).height / 2
                vdata(maxvar).value = Format(0)
                maxvar = maxvar + 1

                maxarrow = maxvar
            End If
            set_sdata()

        ElseIf gselect = 43 Then '-------------------------------------------分岐点変換選択時
            ' Code 43 toggles the node under the cursor between modes 42 and 43. Nodes of other
            ' modes are not changed, but the state is still saved.
            Dim i2 As Integer
            i2 = chkvar(x, y)
            If i2 >= 0 Then
                If vdata(i2).mode = 42 Then
                    vdata(i2).mode = 43
                ElseIf vdata(i2).mode = 43 Then
                    vdata(i2).mode = 42
                End If
                set_sdata()
            End If

        ElseIf gselect = 45 Then
            ' Code 45 attaches the current item citem to the line that chkarrow2 finds, which is
            ' indexed by node. The attachment needs a hit other than citem itself, and citem must
            ' not be node 0.
            Dim chk As Integer
            chk = chkarrow2(x, y)
            If chk >= 0 And chk <> citem And citem <> 0 Then
                ' The link is made only if citem is unattached (value 0) or its value is at least
                ' the target's value. Both of citem's entries then get the target's value plus
                ' one; for example, attaching to a line of value 2 gives 3.
                If Val(vdata(citem).value) = 0 Or Val(vdata(citem).value) >= Val(adata(chk).value) Then
                    adata(citem).mode = 45
                    adata(citem).start = citem
                    adata(citem).dest = chk
                    adata(citem).value = Format(Val(adata(chk).value) + 1)
                    vdata(citem).value = Format(Val(adata(chk).value) + 1)
                    set_sdata()
                End If
            End If

        ElseIf gselect = 89 Then '-------------------------------------------------------先頭へ移動選択時
            ' Codes 89 and 90 move the node under the cursor to the front or back through
            ' vfirst/vlast. A release that misses every node does nothing, and these two paths do
            ' not call set_sdata.
            Dim chk As Integer
            chk = chkvar(x, y)
            If chk < 0 Then
                Exit Sub
            End If

            vfirst(chk)

        ElseIf gselect = 90 Then '-------------------------------------------------------末尾へ移動選択時
            Dim chk As Integer
            chk = chkvar(x, y)
            If chk < 0 Then
                Exit Sub
            End If

            vlast(chk)

        ElseIf gselect = 91 Then '--------------------------------------------------------削除選択時

            Dim chk As Integer
            chk = chkvar(x, y)

            ' With gr_buttonmode 6, deletion uses delvar2/delarrow2, which keep adata indexed by
            ' node. A node hit takes priority over a line hit.
            If gr_buttonmode = 6 Then
                If chk >= 0 Then
                    delvar2(chk)
                    set_sdata()
                Else
                    chk = chkarrow2(x, y)
                    If chk >= 0 Then
                        delarrow2(chk)
                        set_sdata()
                    End If
                End If
            Else
                ' Otherwise, i2 is the index of the first node whose mode is not 8. A node hit at
                ' i2 or above is deleted at once. Hits on the mode-8 nodes in front of it are
                ' tried only after straight arrows and arcs have missed.
                Dim i2 As Integer
                i2 = 0
                For i = 0 To maxvar - 1
                    If vdata(i).mode <> 8 Then
                        i2 = i
                        Exit For
                    End If
                Next

                If chk >= i2 Then
                    ' If the hit node is part of the selection, delselectvar deletes the whole
                    ' selection; otherwise only that node is deleted.
                    If vselect(chk) = 1 Then
                        delselectvar()
                        set_sdata()
                    Else
                        delvar(chk)
                        set_sdata()
                    End If
                Else
                    chk = chkarrow(x, y)
                    If chk >= 0 Then
                        delarrow(chk)
                        set_sdata()
                    Else
                        chk = chkarc(x, y)
                        If chk >= 0 Then
                            delarrow(chk)
                            set_sdata()
                        Else
                            chk = chkvar(x, y)
                            If chk >= 0 And chk < i2 Then
                                If vselect(chk) = 1 Then
                                    delselectvar()
                                    set_sdata()
                                Else
                                    delvar(chk)
                                    set_sdata()
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        ElseIf gselect >= 100 And gselect <= 199 Then '----------変数選択時（最大、最小）

            ' Every code from 100 to 199 appends a node with its mode set. Only 110 and 111 also
            ' get a fixed name, an ellheight circle centred on the click, and value "0" here.
            If movemode = 0 Then
                vdata(maxvar).mode = gselect
                If gselect = 110 Then
                    vdata(maxvar).sname = "Max"
                ElseIf gselect = 111 Then
                    vdata(maxvar).sname = "Min"
                End If
                If gselect >= 110 And gselect <= 111 Then
                    vdata(maxvar).left = x - ellheight / 2
                    vdata(maxvar).width = ellheight
                    vdata(maxvar).top = y - ellheight / 2
                    vdata(maxvar).height = ellheight
                    vdata(maxvar).value = "0"
                End If
                resetselect()
                maxvar = maxvar + 1
            Else
                resetselect()
                movemode = 0
            End If
            set_sdata()
        End If

        ' Every path that does not exit early ends by clearing movemode and repainting.
        movemode = 0
        Refresh()

        Exit Sub
EnErr:

    End Sub

    'ノードの先頭への移動（test）
    Private Sub vfirst(ByVal no As Integer)
        On Error GoTo EnErr

        ' Moves node no forward by lifting it out, shifting the nodes before it up one slot and
        ' reinserting it. Arrow endpoints equal to no follow it to the new slot, and endpoints in
        ' the shifted range are incremented. For example, moving node 4 to slot 0 turns an arrow
        ' 1→4 into 2→0.
        Dim i, j As Integer
        Dim vdata2 As VarData

        ' A mode 8 node goes to slot 0. Any other node goes to slot j, the first slot not holding
        ' mode 8, so it stays behind the mode-8 nodes at the front.
        If vdata(no).mode = 8 Then
            '取り出し
            vdata2 = vdata(no)

            '移動
            For i = no To 1 Step -1
                vdata(i) = vdata(i - 1)
            Next
            '挿入
            vdata(0) = vdata2

            '矢印の修正
            For i = 0 To maxarrow - 1
                If adata(i).start = no Then
                    adata(i).start = 0
                ElseIf adata(i).start >= 0 And adata(i).start < no Then
                    adata(i).start = adata(i).start + 1
                End If

                If adata(i).dest = no Then
                    adata(i).dest = 0
                ElseIf adata(i).dest >= 0 And adata(i).dest < no Then
                    adata(i).dest = adata(i).dest + 1
                End If
            Next

        Else

            'タイトルノードの弊害を防ぐ
            j = -1
            For i = 0 To maxvar - 1
                If vdata(i).mode <> 8 Then
                    j = i
                    Exit For
                End If
            Next
            ' If no node has another mode, j falls back to 0.
            If j = -1 Then
                j = 0
            End If

            '取り出し
            vdata2 = vdata(no)

            '移動
            For i = no To j + 1 Step -1
                vdata(i) = vdata(i - 1)
            Next

            '挿入
            vdata(j) = vdata2

            '矢印の修正
            For i = 0 To maxarrow - 1
                ' Each endpoint is tested against the old indices in a single If/ElseIf, so a
                ' redirected endpoint is never also incremented.
                If adata(i).start = no Then
                    adata(i).start = j
                ElseIf adata(i).start >= j And adata(i).start < no Then
                    adata(i).start = adata(i).start + 1
                End If

                If adata(i).dest = no Then
                    adata(i).dest = j
                ElseIf adata(i).dest >= j And adata(i).dest < no Then
                    adata(i).dest = adata(i).dest + 1
                End If
            Next
        End If
        Exit Sub

EnErr:
    End Sub

    ''' <summary>
    ''' Mirrors vfirst: node no moves back, the nodes after it shift down one slot, and arrow
    ''' endpoints in that range are decremented. A mode 8 node goes to j-1, the last slot before the
    ''' first node of another mode; other nodes go to maxvar-1. For example, with maxvar 5, moving
    ''' node 1 turns an arrow 3→1 into 2→4.
    ''' </summary>
    Private Sub vlast(ByVal no As Integer)
        On Error GoTo EnErr

        Dim i, j As Integer
        Dim vdata2 As VarData

        If vdata(no).mode = 8 Then
            'タイトルノードの弊害を防ぐ
            j = -1
            For i = 0 To maxvar - 1
                If vdata(i).mode <> 8 Then
                    j = i
                    Exit For
                End If
            Next
            ' If every node is mode 8, j becomes maxvar, so the target is the last slot.
            If j = -1 Then
                j = maxvar
            End If

            '取り出し
            vdata2 = vdata(no)

            '移動
            For i = no To j - 2
                vdata(i) = vdata(i + 1)
            Next

            '挿入
            vdata(j - 1) = vdata2

            '矢印の修正
            For i = 0 To maxarrow - 1
                If adata(i).start = no Then
                    adata(i).start = j - 1
                ElseIf adata(i).start > no And adata(i).start <= j - 1 Then
                    adata(i).start = adata(i).start - 1
                End If

                If adata(i).dest = no Then
                    adata(i).dest = j - 1
                ElseIf adata(i).dest > no And adata(i).dest <= j - 1 Then
                    adata(i).dest = adata(i).dest - 1
                End If
            Next
        Else

            '取り出し
            vdata2 = vdata(no)

            '移動
            For i = no To maxvar - 2
                vdata(i) = vdata(i + 1)
            Next

            '挿入
            vdata(maxvar - 1) = vdata2

            '矢印の修正
            For i = 0 To maxarrow - 1
                If adata(i).start = no Then
                    adata(i).start = maxvar - 1
                ElseIf adata(i).start > no And adata(i).start <= maxvar - 1 Then
                    adata(i).start = adata(i).start - 1
                End If

                If adata(i).dest = no Then
                    adata(i).dest = maxvar - 1
                ElseIf adata(i).dest > no And adata(i).dest <= maxvar - 1 Then
                    adata(i).dest = adata(i).dest - 1
                End If
            Next

        End If

        Exit Sub

EnErr:
    End Sub

    Private Sub pctGraph_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseUp
        ' e.X and e.Y are compared directly with the node rectangles in vdata, so both use
        ' pctGraph's coordinates.
        mup(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Returns the highest-index node whose box contains the point, with inclusive bounds, or -1.
    ''' On a hit it also sets the shared field edge. For modes 3, 4 and 8, a 5-pixel corner square
    ''' gives 1 top-left, 2 top-right, 3 bottom-left and 4 bottom-right, and 0 anywhere else inside.
    ''' Bottom-right is tested first, so it wins where corners overlap on small boxes. Other modes
    ''' always give 0.
    ''' </summary>
    Private Function chkvar(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim i As Integer
        Dim no As Integer
        no = -1

        For i = maxvar - 1 To 0 Step -1
            If vdata(i).mode = 3 Or vdata(i).mode = 4 Or vdata(i).mode = 8 Then
                If x >= (vdata(i).left + vdata(i).width - 5) And x <= (vdata(i).left + vdata(i).width) And y >= (vdata(i).top + vdata(i).height - 5) And y <= (vdata(i).top + vdata(i).height) Then
                    edge = 4
                    no = i
                    Exit For
                ElseIf x >= vdata(i).left And x <= (vdata(i).left + 5) And y >= vdata(i).top And y <= (vdata(i).top + 5) Then
                    edge = 1
                    no = i
                    Exit For
                ElseIf x >= (vdata(i).left + vdata(i).width - 5) And x <= (vdata(i).left + vdata(i).width) And y >= vdata(i).top And y <= (vdata(i).top + 5) Then
                    edge = 2
                    no = i
                    Exit For
                ElseIf x >= vdata(i).left And x <= (vdata(i).left + 5) And y >= (vdata(i).top + vdata(i).height - 5) And y <= (vdata(i).top + vdata(i).height) Then
                    edge = 3
                    no = i
                    Exit For
                ElseIf x >= vdata(i).left And x <= (vdata(i).left + vdata(i).width) And y >= vdata(i).top And y <= (vdata(i).top + vdata(i).height) Then
                    edge = 0
                    no = i
                    Exit For
                End If
            Else
                If x >= vdata(i).left And x <= (vdata(i).left + vdata(i).width) And y >= vdata(i).top And y <= (vdata(i).top + vdata(i).height) Then
                    edge = 0
                    no = i
                    Exit For
                End If
            End If
        Next
        chkvar = no
    End Function

    ''' <summary>
    ''' Returns the larger value, or x on a tie.
    ''' </summary>
    Private Function dmax(ByVal x As Single, ByVal y As Single) As Single
        If x >= y Then
            dmax = x
        Else
            dmax = y
        End If
    End Function

    ''' <summary>
    ''' Returns the smaller value, or y on a tie.
    ''' </summary>
    Private Function dmin(ByVal x As Single, ByVal y As Single) As Single
        If x >= y Then
            dmin = y
        Else
            dmin = x
        End If
    End Function

    ''' <summary>
    ''' Returns the first straight arrow (modes 21 to 29) within 5 pixels of the point, or -1. The
    ''' line joins the centres of the start and dest nodes. rr is the squared perpendicular distance
    ''' to the infinite line, and a bounding box padded by 5 pixels limits hits to near the segment.
    ''' For example, centres (0,0) and (10,0) with a click at (5,3) give rr = 900/100 = 9, a
    ''' distance of 3, which is a hit.
    ''' </summary>
    Private Function chkarrow(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim cx, cy As Single
        Dim p1x, p1y, p2x, p2y As Single
        Dim rr As Single
        Dim i As Integer
        Dim no As Integer
        no = -1

        cx = x
        cy = y
        For i = 0 To maxarrow - 1
            If adata(i).mode >= 21 And adata(i).mode <= 29 Then
                p1x = vdata(adata(i).start).left + vdata(adata(i).start).width / 2
                p1y = vdata(adata(i).start).top + vdata(adata(i).start).height / 2
                p2x = vdata(adata(i).dest).left + vdata(adata(i).dest).width / 2
                p2y = vdata(adata(i).dest).top + vdata(adata(i).dest).height / 2
                rr = ((p1y - p2y) * cx - (p1x - p2x) * cy + (p1x * p2y - p2x * p1y)) ^ 2 / ((p1x - p2x) ^ 2 + (p1y - p2y) ^ 2)
                If rr ^ 0.5# <= 5 And cx >= dmin(p1x, p2x) - 5 And cx <= dmax(p1x, p2x) + 5 And cy >= dmin(p1y, p2y) - 5 And cy <= dmax(p1y, p2y) + 5 Then
                    no = i
                    Exit For
                End If
            End If
        Next
        chkarrow = no
    End Function

    ''' <summary>
    ''' Line hit test for the per-node layout. For each node index it gets that node's line from
    ''' chkposition and applies the same 5-pixel distance and padded box test as chkarrow. It
    ''' returns the first matching node index, or -1.
    ''' </summary>
    Private Function chkarrow2(ByVal x As Integer, ByVal y As Integer) As Integer
        On Error GoTo EnErr
        Dim cx, cy As Single
        Dim p1x, p1y, p2x, p2y As Single
        Dim r, rr As Single
        Dim i As Integer
        Dim no As Integer
        no = -1

        cx = x
        cy = y
        For i = 0 To maxvar - 1
            chkposition(i, p1x, p1y, p2x, p2y)
            rr = ((p1y - p2y) * cx - (p1x - p2x) * cy + (p1x * p2y - p2x * p1y)) ^ 2 / ((p1x - p2x) ^ 2 + (p1y - p2y) ^ 2)
            r = rr ^ 0.5#
            If r <= 5 And cx >= dmin(p1x, p2x) - 5 And cx <= dmax(p1x, p2x) + 5 And cy >= dmin(p1y, p2y) - 5 And cy <= dmax(p1y, p2y) + 5 Then
                no = i
                Exit For
            End If
        Next
        chkarrow2 = no
        Exit Function
EnErr:
    End Function

    '該当するノードの座標を求める
    Private Sub chkposition(ByVal vno As Integer, ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single)
        On Error GoTo EnErr
        ' Returns the endpoints of node vno's line through the ByRef parameters. Node 0's line is
        ' horizontal, running from x=20 to the node's left edge at its vertical centre. Other
        ' lines start at the node centre and end on the line of the target adata(vno).dest, which
        ' is found by a recursive call. With value 0, neither branch runs and the caller's
        ' variables keep their previous values.
        Dim px, py, x22, y22 As Single
        If vno = 0 Then
            x1 = 20
            y1 = vdata(0).top + vdata(0).height / 2
            x2 = vdata(0).left
            y2 = y1
        Else
            If Val(vdata(vno).value) <> 0 And (Val(vdata(vno).value) Mod 2 = 0) Then '上下
                x1 = vdata(vno).left + vdata(vno).width / 2
                y1 = vdata(vno).top + vdata(vno).height / 2
                chkposition(adata(vno).dest, px, py, x22, y22)
                Dim m As Double
                ' For an even nonzero value, the line is slanted. The sign of the slope depends on
                ' whether the node is above or below the target line's start and on which way that
                ' line runs.
                If (y1 <= py) Then
                    If px <= x22 Then
                        m = slope
                    Else
                        m = -slope
                    End If
                Else
                    If px <= x22 Then
                        m = -slope
                    Else
                        m = slope
                    End If
                End If
                ' x2 solves the line of slope m through (x1,y1) at the height py. For example,
                ' m=1, x1=50, y1=80 and py=20 give x2 = -60 + 50 = -10.
                x2 = (1 / m) * (py - y1) + x1
                y2 = py
            ElseIf (Val(vdata(vno).value) Mod 2 = 1) Then '左右
                x1 = vdata(vno).left + vdata(vno).width / 2
                y1 = vdata(vno).top + vdata(vno).height / 2
                chkposition(adata(vno).dest, px, py, x22, y22)
                ' For an odd value, x2 is where the target line from (px,py) to (x22,y22) crosses
                ' height y1, found by linear interpolation. For example, a target from (0,0) to
                ' (10,20) with y1=10 gives x2=5.
                x2 = (x22 - px) / (y22 - py) * (y1 - py) + px
                y2 = y1
            End If
        End If
        Exit Sub

EnErr:
    End Sub

    ''' <summary>
    ''' Returns the first arc arrow whose circle passes within 5 pixels of the point and whose angle
    ''' lies on the drawn arc, or -1. Only modes 31 to 34 compute their own centre here.
    ''' </summary>
    Private Function chkarc(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim p1x, p1y, p2x, p2y As Single
        Dim r As Single
        Dim i As Integer
        Dim width1, height1 As Single
        Dim rs As Double
        Dim re As Double
        Dim pi As Double
        Dim no As Integer
        Dim r2 As Single
        pi = 3.14159265358979
        no = -1

        For i = 0 To maxarrow - 1
            If adata(i).mode >= 31 And adata(i).mode <= 39 Then
                p1x = vdata(adata(i).start).left + vdata(adata(i).start).width / 2
                p1y = vdata(adata(i).start).top + vdata(adata(i).start).height / 2
                p2x = vdata(adata(i).dest).left + vdata(adata(i).dest).width / 2
                p2y = vdata(adata(i).dest).top + vdata(adata(i).dest).height / 2

                ' The centre lies on the perpendicular bisector of the chord, at chord/(2√3) from
                ' its midpoint, on one side for 31/32 and on the other for 33/34, so the chord
                ' spans 120 degrees. rs is the arc's start angle, measured from the start node for
                ' 31/32 and from the dest node for 33/34.
                If adata(i).mode = 31 Or adata(i).mode = 32 Then
                    width1 = (p1x + p2x) / 2 - (p2y - p1y) / 2 / 3 ^ 0.5
                    height1 = (p1y + p2y) / 2 + (p2x - p1x) / 2 / 3 ^ 0.5
                    rs = get_theta(p1x - width1, p1y - height1)
                    re = get_theta(x - width1, y - height1)
                ElseIf adata(i).mode = 33 Or adata(i).mode = 34 Then
                    width1 = (p1x + p2x) / 2 + (p2y - p1y) / 2 / 3 ^ 0.5
                    height1 = (p1y + p2y) / 2 - (p2x - p1x) / 2 / 3 ^ 0.5
                    rs = get_theta(p2x - width1, p2y - height1)
                    re = get_theta(x - width1, y - height1)
                End If

                ' The radius is chord/√3. For example, centres 60 apart give r ≈ 34.6, and a point
                ' counts if its distance r2 from the arc centre is within 5 of that.
                r = (((p1x - p2x) ^ 2 + (p1y - p2y) ^ 2) ^ 0.5#) / 3 ^ 0.5
                r2 = ((x - width1) ^ 2 + (y - height1) ^ 2) ^ 0.5#
                'アークの正しい方向を保証する --------
                If adata(i).mode = 31 Or adata(i).mode = 32 Then
                    ' The angle test accepts re from rs to rs + 2π/3, and also tries re + 2π so
                    ' that an arc wrapping past a full turn is still matched.
                    If Math.Abs(r - r2) < 5 And (re >= rs And re <= rs + pi * 2 / 3 Or re + pi * 2 >= rs And re + pi * 2 <= rs + pi * 2 / 3) Then
                        no = i
                        Exit For
                    End If
                ElseIf adata(i).mode = 33 Or adata(i).mode = 34 Then
                    If Math.Abs(r - r2) < 5 And (re >= rs And re <= rs + pi * 2 / 3 Or re + pi * 2 >= rs And re + pi * 2 <= rs + pi * 2 / 3) Then
                        no = i
                        Exit For
                    End If
                End If
            End If
        Next
        chkarc = no
    End Function

    ''' <summary>
    ''' Removes node no and every arrow that touches it. The first loop compacts adata in place and
    ''' advances i only when nothing was removed, so consecutive matches are all caught. These
    ''' arrows must be removed before renumbering, or they would point at the node that slides into
    ''' slot no. For example, deleting node 2 then turns an arrow 3→5 into 2→4.
    ''' </summary>
    Private Sub delvar(ByVal no As Integer)
        Dim i, j As Integer

        '同ノードを参照する矢印を削除
        i = 0
        Do While i <= maxarrow - 1
            If adata(i).start = no Or adata(i).dest = no Then
                For j = i To maxarrow - 2
                    adata(j) = adata(j + 1)
                Next
                maxarrow = maxarrow - 1
            Else
                i = i + 1
            End If
        Loop

        For i = 0 To maxarrow - 1
            If adata(i).start > no Then
                adata(i).start = adata(i).start - 1
            End If
            If adata(i).dest > no Then
                adata(i).dest = adata(i).dest - 1
            End If
        Next
        For i = no To maxvar - 2
            vdata(i) = vdata(i + 1)
            vselect(i) = vselect(i + 1)
        Next
        ' The vacated last selection flag is cleared, so a node later appended there starts
        ' unselected.
        vselect(maxvar - 1) = 0
        maxvar = maxvar - 1
    End Sub

    ''' <summary>
    ''' Deletes node no in the per-node layout; node 0 is never deleted. delarrow2 first detaches no
    ''' and, recursively, the nodes attached to it. Earlier entries then have dest decremented where
    ''' it is above no. Later entries shift down together with vdata and vselect and renumber their
    ''' own start and dest. Only entries with value 1 or more are renumbered, because delarrow2
    ''' marks detached entries with "0".
    ''' </summary>
    Private Sub delvar2(ByVal no As Integer)
        On Error GoTo EnErr

        Dim i As Integer
        If no = 0 Then
            Exit Sub
        End If

        '同ノードを参照する矢印を削除
        delarrow2(no)
        For i = 1 To no - 1
            If Val(adata(i).value) >= 1 And adata(i).dest > no Then
                adata(i).dest = adata(i).dest - 1
            End If
        Next
        For i = no To maxvar - 2
            vdata(i) = vdata(i + 1)
            vselect(i) = vselect(i + 1)
            adata(i) = adata(i + 1)
            If Val(adata(i).value) >= 1 Then
                If adata(i).start > no Then
                    adata(i).start = adata(i).start - 1
                End If
                If adata(i).dest > no Then
                    adata(i).dest = adata(i).dest - 1
                End If
            End If
        Next
        ' The freed last slot is cleared and marked detached, and maxarrow is set again so that it
        ' still equals maxvar.
        vselect(maxvar - 1) = 0
        adata(maxvar - 1).value = "0"
        maxvar = maxvar - 1
        maxarrow = maxvar

        Exit Sub

EnErr:
    End Sub


    ''' <summary>
    ''' Removes arrow no by shifting later arrows down one slot. Node indices are unchanged, so no
    ''' arrow endpoints need renumbering.
    ''' </summary>
    Private Sub delarrow(ByVal no As Integer)
        Dim i As Integer
        For i = no To maxarrow - 2
            adata(i) = adata(i + 1)
        Next
        maxarrow = maxarrow - 1
    End Sub

    ''' <summary>
    ''' Detaches node no by setting both its adata and vdata values to "0". It then scans nodes from
    ''' 1 upward and recursively detaches every node whose line still targets no, which clears a
    ''' whole dependent chain. Node 0 is never detached, and entries already at "0" are skipped.
    ''' </summary>
    Private Sub delarrow2(ByVal no As Integer)
        On Error GoTo EnErr
        Dim i As Integer
        If no = 0 Then
            Exit Sub
        End If

        adata(no).value = "0"
        vdata(no).value = "0"
        i = 1
        Do While i <= maxvar - 1
            If adata(i).dest = no And adata(i).value <> "0" Then
                delarrow2(i)
            End If
            i = i + 1
        Loop
        Exit Sub
EnErr:
    End Sub

End Class
