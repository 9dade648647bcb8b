Option Compare Text
Option Strict Off
Option Explicit On

Partial Class frmISM
    ''' <summary>
    ''' Builds the ISM matrices for the selected variables. The relation of variable i to j is the
    ''' sheet cell in row gs_vardata(i), column gs_vardata(j); "" means no relation.
    ''' mode &gt;= 1: r is the path matrix for paths of length 1 to mode (mode 1 is the adjacency
    ''' matrix). When a longer path adds nothing, r is the reachability matrix, cycle is its
    ''' maximum path length and 1 is returned; otherwise cycle = mode and 0 is returned.
    ''' mode -1: r is the reachability matrix and cycle its maximum path length.
    ''' mode -2: as -1, and then the hierarchy: variables that reach each other are condensed
    ''' into one node (scol nodes, nvar members each, labels sname1/sname2), nodes are put in
    ''' level order from the top, sellist lists the variables in that order, h and ha are r and
    ''' the adjacency matrix in that order, dmat and damat the condensed reachability and
    ''' adjacency matrices, and smat the structural matrix (dmat without the links that a longer
    ''' path already gives).
    ''' Returns -1 with g_message set on failure.
    ''' </summary>
    Private Function mat_cycle(ByVal mode As Integer) As Integer
        On Error GoTo error1
        Dim n, i, j, k, m, rc, cnt As Integer
        Dim adj(,) As String, p(,) As String, q(,) As String, t As String
        Dim changed As Boolean

        g_message = "処理できません。"
        If gs_pvarnumber < 1 Then GoTo error1
        gs_varnumber = gs_pvarnumber
        ReDim gs_vardata(gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            gs_vardata(i) = gs_pvardata(i)
        Next
        n = gs_varnumber

        '隣接行列
        ReDim adj(n - 1, n - 1)
        If optSheet1.Checked Then
            If chk_data_style() = 1 Then
                g_message = "データに 0, +, -, u 以外の値があります。"
                GoTo error1
            End If
            For i = 0 To n - 1
                For j = 0 To n - 1
                    t = pa(gs_vardata(i) - 1, gs_vardata(j) - 1)
                    If t = "0" Then t = ""
                    adj(i, j) = t
                Next
            Next
        Else
            ' Several sheets: a relation holds when at least half of the sheets have one.
            For i = 0 To n - 1
                For j = 0 To n - 1
                    cnt = 0
                    For k = 0 To g_pagenumber - 1
                        t = CStr(g_grid(k, gs_vardata(i), gs_vardata(j)))
                        If t <> "" Then
                            If IsNumeric(t) Then
                                If Val(t) <> 0 Then cnt = cnt + 1
                            Else
                                cnt = cnt + 1
                            End If
                        End If
                    Next
                    If cnt * 2 >= g_pagenumber And cnt > 0 Then adj(i, j) = "1" Else adj(i, j) = ""
                Next
            Next
        End If

        ' p holds the relations through paths of length 1 to m; q = p * adj adds length m + 1.
        ReDim p(n - 1, n - 1)
        For i = 0 To n - 1
            For j = 0 To n - 1
                p(i, j) = adj(i, j)
            Next
        Next
        m = 1
        rc = 0
        Do While (mode < 0) Or (m < mode)
            ReDim q(n - 1, n - 1)
            changed = False
            For i = 0 To n - 1
                For j = 0 To n - 1
                    t = p(i, j)
                    For k = 0 To n - 1
                        t = aorb(t, aandb(p(i, k), adj(k, j)))
                    Next
                    q(i, j) = t
                    If t <> p(i, j) Then changed = True
                Next
            Next
            If Not changed Then
                rc = 1
                Exit Do
            End If
            p = q
            m = m + 1
        Loop
        cycle = m
        ReDim r(n - 1, n - 1)
        For i = 0 To n - 1
            For j = 0 To n - 1
                r(i, j) = p(i, j)
            Next
        Next
        If mode <> -2 Then Return rc

        '縮約: 互いに到達できる変数を一つの要素にまとめる
        Dim grp(n - 1) As Integer
        For i = 0 To n - 1
            grp(i) = -1
        Next
        scol = 0
        For i = 0 To n - 1
            If grp(i) < 0 Then
                grp(i) = scol
                For j = i + 1 To n - 1
                    If grp(j) < 0 And r(i, j) <> "" And r(j, i) <> "" Then grp(j) = scol
                Next
                scol = scol + 1
            End If
        Next
        Dim cmr(scol - 1, scol - 1) As String, ca(scol - 1, scol - 1) As String
        For i = 0 To scol - 1
            For j = 0 To scol - 1
                cmr(i, j) = "" : ca(i, j) = ""
            Next
        Next
        For i = 0 To n - 1
            For j = 0 To n - 1
                If grp(i) <> grp(j) Then
                    cmr(grp(i), grp(j)) = aorb(cmr(grp(i), grp(j)), r(i, j))
                    ca(grp(i), grp(j)) = aorb(ca(grp(i), grp(j)), adj(i, j))
                End If
            Next
        Next

        ' set_hierarchy lists the variables in level order from the top, the members of a condensed
        ' node together and in their own order; ord(pos) is the condensed node at position pos.
        Dim ai(n - 1, n - 1) As Integer, ord(scol - 1) As Integer
        For i = 0 To n - 1
            For j = 0 To n - 1
                If r(i, j) <> "" Then ai(i, j) = 1 Else ai(i, j) = 0
            Next
        Next
        ReDim sellist(n - 1)
        If set_hierarchy(n, ai, sellist) = 1 Then GoTo error1
        ord(0) = grp(sellist(0))
        k = 1
        For i = 1 To n - 1
            If grp(sellist(i)) <> grp(sellist(i - 1)) Then ord(k) = grp(sellist(i)) : k = k + 1
        Next

        ReDim nvar(scol - 1)
        ReDim sname1(scol - 1)
        ReDim sname2(scol - 1)
        For m = 0 To scol - 1
            nvar(m) = 0
            sname1(m) = "" : sname2(m) = ""
            For i = 0 To n - 1
                If grp(i) = ord(m) Then
                    nvar(m) = nvar(m) + 1
                    If nvar(m) > 1 Then sname1(m) = sname1(m) & "," : sname2(m) = sname2(m) & ","
                    sname1(m) = sname1(m) & g_grid(g_currentpage, gs_vardata(i), 0)
                    sname2(m) = sname2(m) & g_grid(g_currentpage, 0, gs_vardata(i))
                End If
            Next
        Next

        ReDim h(n - 1, n - 1)
        ReDim ha(n - 1, n - 1)
        For i = 0 To n - 1
            For j = 0 To n - 1
                h(i, j) = r(sellist(i), sellist(j))
                ha(i, j) = adj(sellist(i), sellist(j))
            Next
        Next
        ReDim dmat(scol - 1, scol - 1)
        ReDim damat(scol - 1, scol - 1)
        ReDim smat(scol - 1, scol - 1)
        For i = 0 To scol - 1
            For j = 0 To scol - 1
                dmat(i, j) = cmr(ord(i), ord(j))
                damat(i, j) = ca(ord(i), ord(j))
            Next
        Next
        ' The structural matrix keeps a link i -> j only when no third node lies between them.
        For i = 0 To scol - 1
            For j = 0 To scol - 1
                smat(i, j) = dmat(i, j)
                If smat(i, j) <> "" Then
                    For k = 0 To scol - 1
                        If k <> i And k <> j And dmat(i, k) <> "" And dmat(k, j) <> "" Then
                            smat(i, j) = ""
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
        Return rc
error1:
        Return -1
    End Function
End Class
