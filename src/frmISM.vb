' Turns a sheet of relations between variables into matrices and graph data, and shows them in
' shared result windows. chk_data_style reads the current sheet into pa as 0/1 entries or as sign
' entries ("+", "-", "u"), and aandb and aorb combine two such entries. Each matrix button first
' checks that variables were chosen and calls mat_cycle with a code: a path length, -1, or -2. It
' then copies one field matrix (r, h, ha, dmat, damat or smat) with its labels into g_resgriddata
' and opens a fresh frmResultGrid, sized by setGrid. Each graph button calls mat_cycle(-2), then
' set_grdata, which places the nodes by level through set_xyorder and writes node and arrow
' records into the gr_ globals for a new frmGraphEdit.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmISM
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' chk_data_style fills it zero-based, one cell for each cell of the current sheet.
    ''' </summary>
    Private pa(,) As String 'データシート
    Private a(,) As String  '標準値
    Private b(,) As String
    ''' <summary>
    ''' The initial, path and reachability buttons show this matrix. Their handlers write it as Me.r
    ''' because each loop counter is also named r.
    ''' </summary>
    Private r(,) As String
    ''' <summary>
    ''' The hierarchical reachability button shows this. Its rows and columns follow sellist, not
    ''' sheet order.
    ''' </summary>
    Private h(,) As String
    ''' <summary>
    ''' Uses the same sellist ordering as h. set_grdata mode 0 takes its arrows from here.
    ''' </summary>
    Private ha(,) As String
    Private dmat(,) As String '縮約階層化行列
    Private damat(,) As String '縮約隣接行列
    ''' <summary>
    ''' scol by scol, like dmat and damat. set_grdata mode 2 draws it.
    ''' </summary>
    Private smat(,) As String
    ''' <summary>
    ''' Gives the size of dmat, damat and smat, and the length of sname1 and sname2 as read by the
    ''' handlers.
    ''' </summary>
    Private scol As Integer

    ''' <summary>
    ''' sname1 labels the rows and sname2 the columns of the condensed matrices. set_grdata uses
    ''' sname1 as node names.
    ''' </summary>
    Private sname1() As String
    Private sname2() As String
    ''' <summary>
    ''' sellist(k) is the index into gs_vardata for row and column k of h and ha.
    ''' </summary>
    Private sellist() As Integer
    ''' <summary>
    ''' The path length shown in captions. Load starts it at 1; cmdNext asks mat_cycle for cycle + 1
    ''' and cmdPrev for one less.
    ''' </summary>
    Private cycle As Integer
    Private current_cycle As Integer
    ''' <summary>
    ''' nvar(i) is the number of elements in condensed node i. In set_grdata mode 0 these counts are
    ''' walked in order against the rows of ha, so together they must cover gs_varnumber.
    ''' </summary>
    Private nvar() As Integer
    Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        'InitializeComponent() 呼び出しの後で初期化を追加します
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    ''' <summary>
    ''' A fixed column width is applied only when optGrid2 is chosen; set_grsize(1) runs either way.
    ''' Example: txtGrid "10" gives 9*10+5 = 95 for each of columns 0 to g_resgridcol-1, and
    ''' non-numeric text gives Val 0, so width 5.
    ''' </summary>
    Sub setGrid()
        Dim lwidth As Double
        Dim i As Integer
        If (optGrid2.Checked) Then
            lwidth = 9 * Val(txtGrid.Text) + 5
            For i = 1 To g_resgridcol
                g_frmResultGrid.grdData.Columns(i - 1).Width = lwidth
            Next
        End If
        g_frmResultGrid.set_grsize(1)
    End Sub
    ''' <summary>
    ''' Returns 0 when pa has been filled, or 1 when a sign-mode cell holds a token that is not
    ''' allowed.
    ''' </summary>
    Function chk_data_style() As Integer
        Dim r As Integer
        Dim c As Integer
        Dim temp As String

        ' pa is zero-based, while g_grid rows and columns start at 1 because index 0 holds the
        ' headers.
        ReDim pa(g_rownumber(g_currentpage) - 1, g_colnumber(g_currentpage) - 1)
        If (optData1.Checked) Then 'データシートが0、1数値データの時の処理
            For r = 1 To g_rownumber(g_currentpage)
                For c = 1 To g_colnumber(g_currentpage)
                    If (CStr(g_grid(g_currentpage, r, c)) = "") Then
                        pa(r - 1, c - 1) = "0"
                    ElseIf IsNumeric(g_grid(g_currentpage, r, c)) Then
                        ' This is a numeric comparison, which strict-off conversion allows on the
                        ' grid cell.
                        If (g_grid(g_currentpage, r, c) = 0) Then
                            pa(r - 1, c - 1) = "0"
                        Else
                            If (chkThre.Checked = False) Then
                                pa(r - 1, c - 1) = "1"
                            Else
                                ' With the threshold on and txtThre "0.5", a cell of 0.7 becomes
                                ' "1" and 0.3 becomes "0". With the threshold off, any non-zero
                                ' number, negatives included, becomes "1".
                                If (g_grid(g_currentpage, r, c) >= Val(txtThre.Text)) Then
                                    pa(r - 1, c - 1) = "1"
                                Else
                                    pa(r - 1, c - 1) = "0"
                                End If
                            End If
                        End If
                    Else
                        ' Non-numeric text, such as a mark, counts as a present relation.
                        pa(r - 1, c - 1) = "1"
                    End If
                Next
            Next
        Else 'データシートが+-の時の処理
            For r = 1 To g_rownumber(g_currentpage)
                For c = 1 To g_colnumber(g_currentpage)
                    temp = CType(g_grid(g_currentpage, r, c), String)
                    ' Option Compare Text makes these comparisons case-insensitive, so "U" passes
                    ' and is stored as "U". The function stops at the first bad cell, leaving pa
                    ' only partly filled.
                    If (temp <> "") And (temp <> "0") And (temp <> "+") And (temp <> "-") And (temp <> "u") Then Return 1
                    pa(r - 1, c - 1) = temp
                Next
            Next
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Forms the product of two entries. Empty wins over everything, and "1" with "1" gives "1".
    ''' Otherwise "u" is contagious, and signs multiply, so "-" and "-" give "+". Any other pair,
    ''' such as "1" with "+" or anything with "0", gives "".
    ''' </summary>
    Function aandb(ByRef a As String, ByRef b As String) As String
        aandb = ""
        If (a = "") Or (b = "") Then
            aandb = ""
        ElseIf (a = "1") And (b = "1") Then
            aandb = "1"
        ElseIf (a = "u") Or (b = "u") Then
            aandb = "u"
        ElseIf (a = "+") Then
            If (b = "+") Then
                aandb = "+"
            ElseIf (b = "-") Then
                aandb = "-"
            End If
        ElseIf (a = "-") Then
            If (b = "+") Then
                aandb = "-"
            ElseIf (b = "-") Then
                aandb = "+"
            End If
        End If
    End Function
    ''' <summary>
    ''' Forms the sum of two entries, with empty as identity. "1" dominates, then "u". Equal signs
    ''' keep their sign and opposite signs give "u", so "+" or "-" is "u". Any other pair, such as
    ''' "0" with "+", gives "".
    ''' </summary>
    Function aorb(ByRef a As String, ByRef b As String) As String
        aorb = ""
        If (a = "") Then
            aorb = b
        ElseIf (b = "") Then
            aorb = a
        ElseIf (a = "1") Or (b = "1") Then
            aorb = "1"
        ElseIf (a = "u") Or (b = "u") Then
            aorb = "u"
        ElseIf (a = "+") Then
            If (b = "+") Then
                aorb = "+"
            ElseIf (b = "-") Then
                aorb = "u"
            End If
        ElseIf (a = "-") Then
            If (b = "+") Then
                aorb = "u"
            ElseIf (b = "-") Then
                aorb = "-"
            End If
        End If
    End Function
    Private Sub cmdHMatrix_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHMatrix.Click
        ' Any runtime error in the handler ends in the same message box.
        On Error GoTo erret
        ' The box at erret shows a fixed text, so the g_message set here is not what the user
        ' sees.
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim r As Integer
        Dim c As Integer
        ' Code -2 is the one used by every hierarchy, condensed and graph handler in this form. A
        ' return of -1 aborts the handler.
        If (mat_cycle(-2) = -1) Then

            GoTo erret
        End If
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ' The array runs from 0 to n in both directions: row 0 and column 0 hold labels and the
        ' body starts at 1. For n = 3 that is a 4 by 4 array.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For r = 0 To gs_varnumber - 1
            For c = 0 To gs_varnumber - 1
                g_resgriddata(r + 1, c + 1) = h(r, c)
            Next
        Next

        For r = 0 To gs_varnumber - 1
            ' Labels go through sellist so they match the reordered rows of h. The column header
            ' and the row header come from the same sheet index.
            g_resgriddata(0, r + 1) = g_grid(g_currentpage, 0, gs_vardata(sellist(r)))
            g_resgriddata(r + 1, 0) = g_grid(g_currentpage, gs_vardata(sellist(r)), 0)
        Next

        g_resgridcaption = "階層化可到達行列"

        ' The previous result window is disposed before a new one takes its place in
        ' g_frmResultGrid.
        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        setGrid()
        Exit Sub
erret:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        On Error GoTo erret
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim title As String
        Dim rc As Integer
        Dim r As Integer
        Dim c As Integer
        ' Requests one path length beyond the current cycle.
        rc = mat_cycle(cycle + 1)
        If (rc = -1) Then
            GoTo erret
        End If
        ' A return of 1 labels the result as the reachability matrix instead of a single path.
        If (rc = 1) Then
            title = "可到達行列　最大パス = "
        Else
            title = "パス = "
        End If
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For r = 0 To gs_varnumber - 1
            For c = 0 To gs_varnumber - 1
                g_resgriddata(r + 1, c + 1) = Me.r(r, c)
            Next
        Next

        For r = 0 To gs_varnumber - 1
            ' Labels use sheet order directly, because r is not reordered by sellist.
            g_resgriddata(0, r + 1) = g_grid(g_currentpage, 0, gs_vardata(r))
            g_resgriddata(r + 1, 0) = g_grid(g_currentpage, gs_vardata(r), 0)
        Next

        ' The caption reads cycle as it stands after mat_cycle returns, not the value requested.
        g_resgridcaption = title & Format(cycle, "")

        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        setGrid()
        Exit Sub
erret:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdPrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrev.Click
        On Error GoTo erret
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim title As String
        Dim r As Integer
        Dim c As Integer
        Dim cyc As Integer
        ' Steps back one path length, so cycle 5 requests 4; the cycle = 2 branch gives 1, as
        ' cycle - 1 would.
        If (cycle = 2) Then
            cyc = 1
        Else
            cyc = cycle - 1
        End If
        If (mat_cycle(cyc) = -1) Then
            GoTo erret
        End If
        ' A request for length 1 is labelled as the adjacency matrix.
        If (cyc = 1) Then
            title = "隣接行列　パス = "
        Else
            title = "パス = "
        End If
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For r = 0 To gs_varnumber - 1
            For c = 0 To gs_varnumber - 1
                g_resgriddata(r + 1, c + 1) = Me.r(r, c)
            Next
        Next

        For r = 0 To gs_varnumber - 1
            g_resgriddata(0, r + 1) = g_grid(g_currentpage, 0, gs_vardata(r))
            g_resgriddata(r + 1, 0) = g_grid(g_currentpage, gs_vardata(r), 0)
        Next

        g_resgridcaption = title & Format(cycle, "")

        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        setGrid()
        Exit Sub
erret:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdRMatrix_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRMatrix.Click
        On Error GoTo erret
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim r As Integer
        Dim c As Integer
        ' Code -1 is used only here. The result in r is labelled as reachability with the current
        ' cycle as its longest path.
        If (mat_cycle(-1) = -1) Then
            GoTo erret
        End If
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For r = 0 To gs_varnumber - 1
            For c = 0 To gs_varnumber - 1
                g_resgriddata(r + 1, c + 1) = Me.r(r, c)
            Next
        Next

        For r = 0 To gs_varnumber - 1
            g_resgriddata(0, r + 1) = g_grid(g_currentpage, 0, gs_vardata(r))
            g_resgriddata(r + 1, 0) = g_grid(g_currentpage, gs_vardata(r), 0)
        Next

        g_resgridcaption = "可到達行列　最大パス = " & Format(cycle, "")

        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        setGrid()
        Exit Sub
erret:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdVar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVar.Click

        ' The flag is set before frmSt_Set is created, so it already holds while that form is
        ' built.
        gs_sethidden = 1
        g_frmSt_Set = New frmSt_Set

    End Sub

    Private Sub cmdIMatrix_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIMatrix.Click
        On Error GoTo erret
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim title As String
        Dim r As Integer
        Dim c As Integer
        ' Code 1 asks for the single-step matrix, shown under the initial-matrix caption.
        If (mat_cycle(1) = -1) Then
            GoTo erret
        End If
        title = "初期行列 パス = "
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For r = 0 To gs_varnumber - 1
            For c = 0 To gs_varnumber - 1
                g_resgriddata(r + 1, c + 1) = Me.r(r, c)
            Next
        Next

        For r = 0 To gs_varnumber - 1
            g_resgriddata(0, r + 1) = g_grid(g_currentpage, 0, gs_vardata(r))
            g_resgriddata(r + 1, 0) = g_grid(g_currentpage, gs_vardata(r), 0)
        Next

        g_resgridcaption = title & Format(cycle, "")
        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        setGrid()
        Exit Sub
erret:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub frmISM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Setting Checked raises the CheckedChanged handlers below, which rewrite g_boolean(0) and
        ' enable or disable the data-style controls.
        optSheet1.Checked = g_boolean(0)  'TRUE
        optSheet2.Checked = Not g_boolean(0)
        gs_varnumber = 0
        ' The first requests made by cmdNext and cmdPrev are counted from this starting path
        ' length.
        cycle = 1
        Me.Top = 25
        ' Places the form 25 pixels from the parent's right edge. Example: a parent 1000 wide and
        ' a form 300 wide give Left 675.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdDMatrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDMatrix.Click '縮約階層化行列
        On Error GoTo erret
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim r As Integer
        Dim c As Integer
        If (mat_cycle(-2) = -1) Then
            GoTo erret
        End If

        ' Condensed results are scol square, with row labels from sname1 and column labels from
        ' sname2.
        g_resgridrow = scol
        g_resgridcol = scol
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For r = 0 To g_resgridrow - 1
            For c = 0 To g_resgridcol - 1
                g_resgriddata(r + 1, c + 1) = dmat(r, c)
            Next
        Next
        For r = 0 To g_resgridcol - 1
            g_resgriddata(r + 1, 0) = sname1(r)
            g_resgriddata(0, r + 1) = sname2(r)
        Next
        g_resgridcaption = "縮約階層化行列"

        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        setGrid()
        Exit Sub
erret:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdSMatrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSMatrix.Click ' 構造化行列処理
        On Error GoTo erret
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim r As Integer
        Dim c As Integer
        If (mat_cycle(-2) = -1) Then
            GoTo erret
        End If

        ' Same layout as the condensed hierarchical matrix, but the body comes from smat.
        g_resgridrow = scol
        g_resgridcol = scol
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For r = 0 To g_resgridrow - 1
            For c = 0 To g_resgridcol - 1
                g_resgriddata(r + 1, c + 1) = smat(r, c)
            Next
        Next
        For r = 0 To g_resgridcol - 1
            g_resgriddata(r + 1, 0) = sname1(r)
            g_resgriddata(0, r + 1) = sname2(r)
        Next
        g_resgridcaption = "構造化行列"

        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        setGrid()
        Exit Sub
erret:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Runs whenever optSheet1 changes state, checked or unchecked, and sets g_boolean(0) without
    ''' reading optSheet1.Checked.
    ''' </summary>
    Private Sub optSheet1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSheet1.CheckedChanged
        g_boolean(0) = True
        grpData.Enabled = True
        optData1.Enabled = True
        optData2.Enabled = True
    End Sub

    ''' <summary>
    ''' Same as the handler above but disabling, also without reading Checked.
    ''' </summary>
    Private Sub optSheet2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSheet2.CheckedChanged
        g_boolean(0) = False
        grpData.Enabled = False
        optData1.Enabled = False
        optData2.Enabled = False
    End Sub

    Private Sub frmISM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' Clicking the form background or a group box gives focus back to the form.
        Me.Focus()
    End Sub

    Private Sub grpData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpData.Click
        Me.Focus()
    End Sub

    Private Sub grpSheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpSheet.Click
        Me.Focus()
    End Sub

    Private Sub grpGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpGrid.Click
        Me.Focus()
    End Sub

    Private Sub frmISM_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the shared reference, so code that tests g_frmISM finds Nothing once the form is
        ' closed.
        g_frmISM = Nothing
    End Sub

    Private Sub cmdHAMatrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHAMatrix.Click '選択された階層化隣接行列を表示
        On Error GoTo erret
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim r, c As Integer
        ' Uses the same -2 preparation as the other hierarchy buttons, then shows ha with sellist
        ' labels.
        If (mat_cycle(-2) = -1) Then GoTo erret

        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For r = 0 To gs_varnumber - 1
            For c = 0 To gs_varnumber - 1
                g_resgriddata(r + 1, c + 1) = ha(r, c)
            Next
        Next

        For r = 0 To gs_varnumber - 1
            g_resgriddata(0, r + 1) = g_grid(g_currentpage, 0, gs_vardata(sellist(r)))
            g_resgriddata(r + 1, 0) = g_grid(g_currentpage, gs_vardata(sellist(r)), 0)
        Next

        g_resgridcaption = "階層化隣接行列"

        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        setGrid()
        Exit Sub
erret:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdDAMatrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDAMatrix.Click '縮約隣接行列表示
        On Error GoTo erret
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim r As Integer
        Dim c As Integer
        If (mat_cycle(-2) = -1) Then
            GoTo erret
        End If

        ' Same layout as the condensed hierarchical matrix, but the body comes from damat.
        g_resgridrow = scol
        g_resgridcol = scol
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For r = 0 To g_resgridrow - 1
            For c = 0 To g_resgridcol - 1
                g_resgriddata(r + 1, c + 1) = damat(r, c)
            Next
        Next
        For r = 0 To g_resgridcol - 1
            g_resgriddata(r + 1, 0) = sname1(r)
            g_resgriddata(0, r + 1) = sname2(r)
        Next
        g_resgridcaption = "縮約隣接行列"

        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        setGrid()
        Exit Sub
erret:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Computes x and y for each of the n nodes of matrix a and returns 0, or 1 with g_message set.
    ''' Levels come from the index order of a: a node sits one level below its deepest earlier
    ''' predecessor. Nodes are spread evenly on each row, 60 apart vertically. Several orderings of
    ''' the second level are tried, and the one with the smallest sum of squared edge lengths is
    ''' kept. ox and oy must hold at least n entries. In mode 0 or 1, a node alone between two
    ''' single-node levels is moved 20 to the right.
    ''' </summary>
    Private Function set_xyorder(ByVal mode As Integer, ByVal a(,) As String, ByVal n As Integer, ByRef ox() As Integer, ByRef oy() As Integer) As Integer
        Dim minnindo As Double
        On Error GoTo error1
        '階層配置の要素毎の位置を決める
        Dim i, j, k, r, c, s, t As Integer
        Dim x(), y(), ux(), uy() As Double
        Dim level() As Integer
        Dim nlevel() As Integer
        Dim w(,) As Integer '要素
        Dim u(,) As Integer '配置
        Dim o(,) As Integer
        Dim ou() As Integer
        Dim maxlevel As Integer
        Dim temp As Double
        Dim maxlcnt As Integer
        ReDim level(n - 1)
        ReDim x(n - 1)
        ReDim y(n - 1)
        ReDim ux(n - 1)
        ReDim uy(n - 1)
        s = 0
        ' Only earlier nodes (i < r) are examined, so an edge from a later node to an earlier one
        ' does not affect levels. Example: edges 0→1, 0→2 and 1→2 give levels 1, 2 and 3, and s =
        ' 3.
        For r = 0 To n - 1
            level(r) = 1
            c = 0
            For i = 0 To r - 1
                If (a(i, r) <> "") Then
                    If (c < level(i)) Then c = level(i)
                End If
            Next
            level(r) = c + 1
            If (s < level(r)) Then s = level(r)
        Next
        ' s is the number of levels. Each row of w, u and o has room for all n nodes, even though
        ' a level uses only nlevel entries.
        ReDim nlevel(s - 1)
        ReDim w(s - 1, n - 1)
        ReDim u(s - 1, n - 1)
        ReDim o(s - 1, n - 1)
        ReDim ou(n - 1)
        maxlevel = 0
        ' w lists each level's nodes in index order. maxlevel ends up as the largest node count of
        ' any level, not as a level number.
        For i = 1 To s
            c = 0
            For r = 0 To n - 1
                If (level(r) = i) Then
                    w(i - 1, c) = r
                    c = c + 1
                End If
            Next
            nlevel(i - 1) = c
            If (maxlevel < c) Then maxlevel = c
        Next
        'レベルの順に黒くなる位置を決めて、その前後に置く
        If (s >= 4) Then maxlcnt = fact(nlevel(1)) * 3 Else maxlcnt = 1
        ' The trial count is 3 times fact of the second level's size when there are at least four
        ' levels, capped at 100; with fewer levels only one ordering is tried.
        If (maxlcnt > 100) Then maxlcnt = 100
        ' The first level keeps index order in every trial.
        For c = 0 To nlevel(0) - 1
            u(0, c) = w(0, c)
        Next
        For k = 0 To maxlcnt - 1
            For r = 0 To s - 2
                For c = 0 To n - 1
                    ou(c) = 0
                Next
                If (k = 0) Then '最初の繰り返しのとき
                    c = 0
                    For i = 0 To nlevel(r) - 1
                        For j = 0 To nlevel(r + 1) - 1
                            ' Every node below level 1 has a predecessor exactly one level up, so
                            ' this pass places every node of level r+2. They are ordered by their
                            ' first predecessor in w's index order.
                            If (a(w(r, i), w(r + 1, j)) <> "") And (ou(j) = 0) Then u(r + 1, c) = w(r + 1, j) : c = c + 1 : ou(j) = 1
                        Next
                    Next
                Else
                    If (r = 0) Then
                        c = 0
                        While c < nlevel(r + 1)
                            ' Draws random slots until each of the second level's nodes is placed
                            ' once, giving a random ordering for this trial.
                            j = Int(nlevel(r + 1) * Rnd)
                            If (ou(j) = 0) Then u(r + 1, c) = w(r + 1, j) : c = c + 1 : ou(j) = 1
                        End While
                    Else
                        c = 0
                        For i = 0 To nlevel(r) - 1
                            ' Deeper levels are rebuilt from w, not from the shuffled u. As a
                            ' result, only the second level's order differs between trials.
                            For j = 0 To nlevel(r + 1) - 1
                                If (a(w(r, i), w(r + 1, j)) <> "") And (ou(j) = 0) Then u(r + 1, c) = w(r + 1, j) : c = c + 1 : ou(j) = 1
                            Next
                        Next
                    End If
                End If
            Next
            '各要素の座標を求める
            For r = 0 To s - 1
                For i = 0 To nlevel(r) - 1
                    ' Boxes are 60 wide, and the row width is 90*maxlevel+30, with equal gaps.
                    ' Example: maxlevel 3 and two nodes give temp (270+30-120)/3 = 60 and x = 60
                    ' and 180. The widest row of 3 gives x = 30, 120 and 210.
                    temp = (90 * maxlevel + 30 - 60 * nlevel(r)) / (nlevel(r) + 1)
                    x(u(r, i)) = temp + (60 + temp) * i
                Next
            Next
            For i = 0 To n - 1
                ' Level 1 sits at y 30, level 2 at 90, and so on.
                y(i) = 60 * level(i) - 30
            Next
            '要素の位置の評価のため,それらの間の距離の2乗和をとる
            temp = 0
            For r = 0 To n - 1
                For c = 0 To n - 1
                    ' Each nonempty entry counts once, so a two-way relation adds its squared
                    ' distance twice.
                    If (a(r, c) <> "") Then temp = temp + (x(r) - x(c)) ^ 2 + (y(r) - y(c)) ^ 2
                Next
            Next
            '最小のものを選ぶ
            If (k = 0) Then
                ' The first trial is always kept. Later ones replace it only when strictly
                ' cheaper, so ties keep the earlier layout, and minnindo holds the smallest cost
                ' so far.
                minnindo = temp
                For r = 0 To s - 1
                    For c = 0 To n - 1
                        o(r, c) = u(r, c)
                    Next
                Next
                For i = 0 To n - 1
                    ux(i) = x(i)
                    uy(i) = y(i)
                Next
            End If
            If (temp < minnindo) Then
                minnindo = temp
                For r = 0 To s - 1
                    For c = 0 To n - 1
                        o(r, c) = u(r, c)
                    Next
                Next
                For i = 0 To n - 1
                    ux(i) = x(i)
                    uy(i) = y(i)
                Next
            End If
        Next
        ' Single-node levels all get the same x, so the middle of three such levels is moved right
        ' by 20 and the chain is not drawn as one straight vertical line. Mode 2 keeps the
        ' straight line.
        If (mode <= 1) Then
            For r = 0 To s - 1
                If (s >= 3) Then
                    If (r >= 1) And (r < s - 1) Then
                        If ((nlevel(r - 1) = 1) And (nlevel(r) = 1) And (nlevel(r + 1) = 1)) Then
                            ux(o(r, 0)) = ux(o(r, 0)) + 20
                        End If
                    End If
                End If
            Next
        End If
        For i = 0 To n - 1
            ' Coordinates are Doubles rounded into the Integer outputs.
            ox(i) = ux(i)
            oy(i) = uy(i)
        Next
        Return 0
error1:
        ' The error path returns 1 and leaves ox and oy partly or not at all written.
        set_xyorder = 1
        g_message = "要素の位置設定に問題があります。(set_xyorder)"
    End Function
    ''' <summary>
    ''' Builds gr_data for the graph editor and returns 0, or 1 with g_message set. Mode 0 draws ha,
    ''' one node per chosen variable, using positions laid out on the condensed matrix damat. Mode 1
    ''' draws damat and any other mode draws smat, each with sname1 labels.
    ''' </summary>
    Private Function set_grdata(ByVal mode As Integer) As Integer
        On Error GoTo error1
        g_message = "処理できません。"
        Dim rc As Integer
        Dim i, j, r, c As Integer
        Dim a(,) As String
        Dim bx() As Integer
        Dim by() As Integer
        ' Sized from scol at call time. It is filled only in mode 0, where it is the matrix given
        ' to the layout.
        Dim x(scol - 1, scol - 1) As String
        Dim n As Integer
        Dim ox() As Integer
        Dim oy() As Integer
        Dim sn() As String
        If (mode = 0) Then
            n = gs_varnumber
            ReDim a(n - 1, n - 1)
            ReDim sn(n - 1)
            For i = 0 To n - 1
                For j = 0 To n - 1
                    a(i, j) = ha(i, j)
                Next
                ' Names follow sellist, matching the row order of ha.
                sn(i) = g_grid(g_currentpage, 0, gs_vardata(sellist(i)))
            Next
            For i = 0 To scol - 1
                For j = 0 To scol - 1
                    x(i, j) = damat(i, j)
                Next
            Next
        Else
            If mode = 1 Then
                n = scol
                ReDim a(n - 1, n - 1)
                ReDim sn(n - 1)
                For i = 0 To n - 1
                    For j = 0 To n - 1
                        a(i, j) = damat(i, j)
                    Next
                    sn(i) = sname1(i)
                Next
            Else
                n = scol
                ReDim a(n - 1, n - 1)
                ReDim sn(n - 1)
                For i = 0 To n - 1
                    For j = 0 To n - 1
                        a(i, j) = smat(i, j)
                    Next
                    sn(i) = sname1(i)
                Next
            End If
        End If
        ReDim bx(n - 1)
        ReDim by(n - 1)
        ReDim ox(scol - 1)
        ReDim oy(scol - 1)
        If (mode = 0) Then
            ' In mode 0 the layout is computed for the scol condensed nodes, not for the n
            ' variables.
            rc = set_xyorder(mode, x, scol, ox, oy)
        Else
            rc = set_xyorder(mode, a, n, ox, oy)
        End If
        If (rc = 1) Then GoTo error1

        If (mode = 0) Then 'まず各要素の仮の位置を決める
            c = 0
            For i = 0 To scol - 1
                For j = 0 To nvar(i) - 1
                    ' Members of one condensed node stack 5 pixels apart to the right. Example:
                    ' nvar(0) = 2 at ox 30 gives x 30 and 35, both at the same y.
                    bx(c) = ox(i) + 5 * j
                    by(c) = oy(i)
                    c = c + 1
                Next
            Next
        Else
            For i = 0 To n - 1
                bx(i) = ox(i)
                by(i) = oy(i)
            Next

        End If

        gr_rownumber = n
        ' gr_data runs from 0 to n by 0 to n+7. Row 0 and column 0 hold names, cells 1 to n hold
        ' arrows, and the seven columns after them hold node properties.
        gr_colnumber = n + 7
        ReDim gr_data(gr_rownumber, gr_colnumber)

        For i = 0 To gr_rownumber - 1
            gr_data(i + 1, 0) = sn(i)
            gr_data(0, i + 1) = sn(i)
        Next
        gr_data(0, gr_rownumber + 1) = "種類"
        gr_data(0, gr_rownumber + 2) = "順番"
        gr_data(0, gr_rownumber + 3) = "Left"
        gr_data(0, gr_rownumber + 4) = "Top"
        gr_data(0, gr_rownumber + 5) = "Width"
        gr_data(0, gr_rownumber + 6) = "Height"
        gr_data(0, gr_rownumber + 7) = "Value"
        c = 0
        For r = 0 To gr_rownumber - 1
            For i = 0 To gr_rownumber - 1
                ' Diagonal entries and empty entries never produce an arrow.
                If (a(r, i) <> "") And (r <> i) Then
                    If (a(r, i) = "1") Then
                        If (a(r, i) <> a(i, r)) Then
                            ' Arrow record: an empty prefix for "1", type 22 for one-way, then the
                            ' arrow number, source row, target column and 0. Entries that differ
                            ' in the two directions, such as "+" and "-", give two separate
                            ' one-way arrows.
                            gr_data(r + 1, i + 1) = ";22;" & c & ";" & r & ";" & i & ";" & 0
                            c = c + 1
                        ElseIf ((a(r, i) = a(i, r)) And (gr_data(i + 1, r + 1) = "")) Then
                            gr_data(r + 1, i + 1) = ";23;" & c & ";" & r & ";" & i & ";" & 0
                            gr_data(i + 1, r + 1) = ";23;" & c & ";" & r & ";" & i & ";" & 0
                            c = c + 1
                        End If
                    Else
                        If (a(r, i) <> a(i, r)) Then
                            ' Entries other than "1", such as "+", "-" or "u", are put in front of
                            ' the record.
                            gr_data(r + 1, i + 1) = a(r, i) & ";22;" & c & ";" & r & ";" & i & ";" & 0
                            c = c + 1
                        ElseIf ((a(r, i) = a(i, r)) And (gr_data(i + 1, r + 1) = "")) Then
                            gr_data(r + 1, i + 1) = a(r, i) & ";23;" & c & ";" & r & ";" & i & ";" & 0
                            gr_data(i + 1, r + 1) = a(r, i) & ";23;" & c & ";" & r & ";" & i & ";" & 0
                            c = c + 1
                        End If
                    End If
                End If
            Next
            ' Every node gets type 3, its order r, its position, a height of 30 and value 0.
            gr_data(r + 1, gr_rownumber + 1) = 3
            gr_data(r + 1, gr_rownumber + 2) = r
            gr_data(r + 1, gr_rownumber + 3) = bx(r)
            gr_data(r + 1, gr_rownumber + 4) = by(r)
            Dim w As Integer
            ' The width grows with the label. Example: LenGB of 10 gives CInt(10*6.3+8) = 71,
            ' while short labels stay at the 60 minimum.
            w = CInt(LenGB(gr_data(r + 1, 0)) * 6.3 + 8)
            If (w > 60) Then
                gr_data(r + 1, gr_rownumber + 5) = w
            Else
                gr_data(r + 1, gr_rownumber + 5) = 60
            End If
            gr_data(r + 1, gr_rownumber + 6) = 30
            gr_data(r + 1, gr_rownumber + 7) = 0
        Next
        gr_maxvar = gr_rownumber
        ' c has counted one arrow per one-way entry and per matching pair.
        gr_maxarrow = c
        Return 0
error1:
        set_grdata = 1
        g_message = "グラフィックデータへの設定に問題があります。(set_grdata)"
    End Function
    Private Sub cmdDAGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDAGraph.Click
        On Error GoTo erret
        g_message = "処理できません。"
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim rc As Integer
        rc = mat_cycle(-2)
        ' The graph buttons show g_message at erret, so text set in set_grdata or by the variable
        ' check reaches the user.
        If rc = -1 Then GoTo erret
        ' Mode 1 draws the condensed adjacency matrix.
        rc = set_grdata(1)
        If rc = 1 Then GoTo erret
        gr_buttonmode = 2
        If (Not IsNothing(g_frmGraphEdit)) Then g_frmGraphEdit.Dispose()
        g_frmGraphEdit = New frmGraphEdit
        ' The editor window is replaced first, then filled from the gr_ globals set above. A
        ' return of 1 ends in the message box.
        rc = g_frmGraphEdit.set_pgdata()
        If rc = 1 Then GoTo erret
        Exit Sub
erret:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdHAGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHAGraph.Click
        On Error GoTo erret
        g_message = "処理できません。"
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim rc As Integer
        rc = mat_cycle(-2)
        If rc = -1 Then GoTo erret
        ' Mode 0 draws one node per chosen variable, grouped by the condensed layout, and depends
        ' on nvar and sellist.
        rc = set_grdata(0)
        If rc = 1 Then GoTo erret
        gr_buttonmode = 2
        If (Not IsNothing(g_frmGraphEdit)) Then g_frmGraphEdit.Dispose()
        g_frmGraphEdit = New frmGraphEdit
        rc = g_frmGraphEdit.set_pgdata()
        If rc = 1 Then GoTo erret
        Exit Sub
erret:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdSGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSGraph.Click
        On Error GoTo erret
        g_message = "処理できません。"
        If (gs_pvarnumber < 1) Then
            g_message = "変数を選んで下さい。"
            GoTo erret
        End If
        Dim rc As Integer
        rc = mat_cycle(-2)
        If rc = -1 Then GoTo erret
        ' Mode 2 draws smat, and its straight single-node chains are not shifted.
        rc = set_grdata(2)
        If rc = 1 Then GoTo erret
        gr_buttonmode = 2
        If (Not IsNothing(g_frmGraphEdit)) Then g_frmGraphEdit.Dispose()
        g_frmGraphEdit = New frmGraphEdit
        rc = g_frmGraphEdit.set_pgdata()
        If rc = 1 Then GoTo erret
        Exit Sub
erret:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub optData2_CheckedChanged(sender As Object, e As EventArgs) Handles optData2.CheckedChanged
        ' Sign data has no threshold, so the box is cleared and locked. chk_data_style then reads
        ' no threshold while this mode is chosen.
        chkThre.Checked = False
        chkThre.Enabled = False
        txtThre.Enabled = False
    End Sub

    Private Sub optData1_CheckedChanged(sender As Object, e As EventArgs) Handles optData1.CheckedChanged
        ' Only re-enables the threshold controls. The box stays cleared until the user checks it
        ' again.
        chkThre.Enabled = True
        txtThre.Enabled = True
    End Sub
End Class
