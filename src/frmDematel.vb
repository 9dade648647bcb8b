' Runs an influence analysis on a square block of the current data-grid page and sends the results
' to shared result-grid or result-graph forms. The dematel function reads the selected variables'
' cells into a matrix and scales it. It then derives the direct, indirect and total matrices; for
' a nonzero mode it also derives row and column share vectors, a thresholded matrix and a
' reordered hierarchy matrix, all held in form-level fields. Each button handler picks a matrix
' from the radio buttons, calls dematel, copies one field into the global result arrays with
' labels from the grid, and replaces any open result form. gs_varnumber is reset on load, so the
' first run falls back to every column of the page.
Option Compare Text
Imports System.Math

Public Class frmDematel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Absolute values of the selected cells, indexed by position in gs_vardata for both rows and
    ''' columns; blank cells become 0.
    ''' </summary>
    Dim amat(,) As Double
    ''' <summary>
    ''' Scaled direct matrix D = st * amat.
    ''' </summary>
    Dim dmat(,) As Double
    ''' <summary>
    ''' Total matrix D·(I−D)⁻¹.
    ''' </summary>
    Dim fmat(,) As Double
    ''' <summary>
    ''' Indirect matrix D²·(I−D)⁻¹, which in exact arithmetic equals fmat minus dmat.
    ''' </summary>
    Dim hmat(,) As Double
    ''' <summary>
    ''' Copy of the selected matrix with off-diagonal entries below thres and the whole diagonal set
    ''' to 0.
    ''' </summary>
    Dim tmat(,) As Double
    ''' <summary>
    ''' Column sum of the selected matrix divided by the sum of all its entries, per variable; the
    ''' handlers label it as influence received.
    ''' </summary>
    Dim vvec() As Double
    ''' <summary>
    ''' Row sum of the selected matrix divided by the sum of all its entries, per variable; the
    ''' handlers label it as influence given.
    ''' </summary>
    Dim wvec() As Double
    ''' <summary>
    ''' Selected matrix reordered by sellist, with the diagonal and entries whose checklist flag is
    ''' not 1 set to 0.
    ''' </summary>
    Dim rmat(,) As Double
    ''' <summary>
    ''' Ordering filled by set_hierarchy; output position i shows variable sellist(i).
    ''' </summary>
    Dim sellist() As Integer
    Dim sup As Double
    Dim thres As Double

    ''' <summary>
    ''' Attaches to the MDI parent and shows at once, so constructing the form is enough to display
    ''' it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub 'New 

    ''' <summary>
    ''' Returns 1 only when both arguments are exactly 1; any other value, such as 2, counts as 0.
    ''' </summary>
    Public Function naandb(ByVal a As Integer, ByVal b As Integer) As Integer
        If a = 1 And b = 1 Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns 0 only when both arguments are exactly 0, so a=2, b=0 gives 1.
    ''' </summary>
    Public Function naorb(ByVal a As Integer, ByVal b As Integer) As Integer
        If a = 0 And b = 0 Then
            Return 0
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Returns 1 on success and 0 when the inversion fails or set_hierarchy returns 1; results go
    ''' into the form fields, not the return value. Mode 0 stops after dmat, fmat and hmat, while
    ''' modes 1, 2 and 3 run the later steps on D, H or F respectively.
    ''' </summary>
    Public Function dematel(ByVal mode As Integer) As Integer
        'On Error GoTo L1
        Dim i, j, k As Integer
        Dim sa As String
        Dim st As Double
        Dim sum, suml, suma As Double
        Dim amat2(,), imat(,) As Double
        Dim checklist(,) As Integer
        Dim rmat2(,) As Double
        Dim ni As Integer
        ' With no selection yet, every column of the page is used; grid indices start at 1 because
        ' row 0 and column 0 hold labels.
        If gs_varnumber = 0 Then
            gs_varnumber = g_colnumber(g_currentpage)
            ReDim gs_vardata(gs_varnumber - 1)
            ReDim gs_varname(gs_varnumber - 1)
            For i = 1 To gs_varnumber
                gs_vardata(i - 1) = i
                gs_varname(i - 1) = g_grid(g_currentpage, 0, i)
            Next
        End If
        ReDim amat(gs_varnumber - 1, gs_varnumber - 1)
        ni = 0
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                ' The same index list addresses rows and columns, so the matrix is square over the
                ' selected variables.
                sa = g_grid(g_currentpage, gs_vardata(i), gs_vardata(k))
                If sa = "" Then
                    amat(i, k) = 0
                Else
                    amat(i, k) = Abs(Val(sa))
                End If
            Next
        Next

        ' suml becomes the largest row sum and suma the largest column sum; sup is the reciprocal
        ' of the smaller one. Example: row sums 3 and 5, column sums 6 and 2 give suml 5, suma 6,
        ' sup = 1/5 = 0.2.
        suml = 0
        suma = 0
        'supの計算
        For i = 0 To gs_varnumber - 1
            sum = 0
            For k = 0 To gs_varnumber - 1
                sum = sum + Abs(amat(i, k))
            Next
            If suml < sum Then
                suml = sum
            End If
        Next
        For i = 0 To gs_varnumber - 1
            sum = 0
            For k = 0 To gs_varnumber - 1
                sum = sum + Abs(amat(k, i))
            Next
            If suma < sum Then
                suma = sum
            End If
        Next
        If suml <= suma Then
            sup = 1 / suml
        Else
            sup = 1 / suma
        End If
        ' The scale factor is sup, three quarters of it, half of it, or sup times the expression
        ' typed in txtSup; with sup 0.2 the second option gives 0.15.
        If optSup1.Checked Then
            st = sup
        ElseIf optSup2.Checked Then
            st = sup * 3 / 4
        ElseIf optSup3.Checked Then
            st = sup / 2
        ElseIf optSup4.Checked Then
            st = sup * valexp(0, set_expr(txtSup.Text))
        End If
        lblSup.Text = Format(sup, "0.####")
        grpScale.Text = "尺度因子：" & Format(st, "0.####")
        ReDim dmat(gs_varnumber - 1, gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                dmat(i, k) = st * amat(i, k)
            Next
        Next
        '単位行列との差を取る
        ReDim imat(gs_varnumber - 1, gs_varnumber - 1)
        ReDim amat2(gs_varnumber - 1, gs_varnumber - 1)
        ReDim fmat(gs_varnumber - 1, gs_varnumber - 1)
        ' Builds I − D for inversion; imat is reused afterwards as scratch space.
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                If i = k Then
                    imat(i, k) = 1 - dmat(i, k)
                Else
                    imat(i, k) = -dmat(i, k)
                End If
            Next
        Next
        '逆行列
        ni = mat_inv(imat, gs_varnumber, amat2)
        If ni = 0 Then GoTo L1
        ' fmat = D·(I−D)⁻¹.
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                fmat(i, k) = 0
                For j = 0 To gs_varnumber - 1
                    fmat(i, k) = fmat(i, k) + dmat(i, j) * amat2(j, k)
                Next
            Next
        Next
        ReDim hmat(gs_varnumber - 1, gs_varnumber - 1)

        'ＨＭＡＴ
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                imat(i, k) = 0
                For j = 0 To gs_varnumber - 1
                    imat(i, k) = imat(i, k) + dmat(i, j) * dmat(j, k)
                Next
            Next
        Next
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                hmat(i, k) = 0
                For j = 0 To gs_varnumber - 1
                    hmat(i, k) = hmat(i, k) + imat(i, j) * amat2(j, k)
                Next
            Next
        Next

        ' cmdInf needs only the three matrices; the later fields keep whatever a previous run left
        ' in them.
        If mode = 0 Then Return 1

        ' Copies the matrix chosen by mode into imat, so every later step works on that one
        ' matrix.
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                If mode = 1 Then
                    imat(i, k) = dmat(i, k)
                ElseIf mode = 2 Then
                    imat(i, k) = hmat(i, k)
                ElseIf mode = 3 Then
                    imat(i, k) = fmat(i, k)
                End If
            Next
        Next

        ReDim wvec(gs_varnumber - 1)
        ReDim vvec(gs_varnumber - 1)
        '各種の計算
        sum = 0
        ' The grand total is the common denominator, so vvec and wvec each add up to 1. Example:
        ' total 10, column 2 summing to 3 and row 2 summing to 4 give vvec(2) = 0.3 and wvec(2) =
        ' 0.4.
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                sum = sum + imat(i, k)
            Next
        Next
        For i = 0 To gs_varnumber - 1
            suml = 0 : suma = 0
            For k = 0 To gs_varnumber - 1
                suml = suml + imat(k, i)
                suma = suma + imat(i, k)
            Next
            vvec(i) = suml / sum
            wvec(i) = suma / sum
        Next
        '閾値の取り込み
        ReDim tmat(gs_varnumber - 1, gs_varnumber - 1)
        ' Val turns text that does not start with a number into 0, so a blank box keeps every
        ' non-negative entry.
        If mode = 1 Then
            thres = Val(txtThreshold1.Text)
        ElseIf mode = 2 Then
            thres = Val(txtThreshold2.Text)
        ElseIf mode = 3 Then
            thres = Val(txtThreshold3.Text)
        End If
        ' tmat keeps only off-diagonal entries at or above the threshold; the diagonal is always
        ' 0.
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                If imat(i, k) >= thres And i <> k Then
                    tmat(i, k) = imat(i, k)
                Else
                    tmat(i, k) = 0
                End If
            Next
        Next

        '階層化
        ReDim checklist(gs_varnumber - 1, gs_varnumber - 1)
        ReDim rmat2(gs_varnumber - 1, gs_varnumber - 1)
        ReDim rmat(gs_varnumber - 1, gs_varnumber - 1)
        ReDim sellist(gs_varnumber - 1)

        ' The diagonal is flagged 1 regardless of its value, so each variable counts as reaching
        ' itself in checklist.
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                rmat2(i, k) = imat(i, k)
                If rmat2(i, k) >= thres Or i = k Then
                    checklist(i, k) = 1
                Else
                    checklist(i, k) = 0
                End If
            Next
        Next

        ' set_hierarchy receives the 0/1 checklist and fills sellist; a return of 1 counts as
        ' failure.
        ni = set_hierarchy(gs_varnumber, checklist, sellist)
        If ni = 1 Then GoTo L1

        ' Cell (i,k) of rmat holds the entry for variables sellist(i) and sellist(k), kept only
        ' where their checklist flag is 1 and i differs from k.
        For i = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                If checklist(sellist(i), sellist(k)) = 1 And i <> k Then
                    rmat(i, k) = rmat2(sellist(i), sellist(k))
                Else
                    rmat(i, k) = 0
                End If
            Next
        Next
        Return 1
' Failure exit shared by the inversion and hierarchy checks; callers show a message on 0.
L1:
        Return 0
    End Function

    ''' <summary>
    ''' Shows D, H or F as a square table; dematel(0) is enough because the vectors and hierarchy
    ''' are not used.
    ''' </summary>
    Private Sub cmdInf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInf.Click
        'On Error GoTo L1
        Dim la, lb As Integer
        Dim mode As Integer
        Dim ni As Integer
        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If
        If rdSel1.Checked Then
            mode = 1
        ElseIf rdSel2.Checked Then
            mode = 2
        ElseIf rdSel3.Checked = True Then
            mode = 3
        End If
        ni = dematel(0)
        If ni = 0 Then GoTo L1
        '結果出力
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ' Row 0 and column 0 hold labels, so values start at index 1 and are formatted to three
        ' decimals.
        ReDim g_resgriddata(gs_varnumber, gs_varnumber)
        For la = 0 To gs_varnumber - 1
            For lb = 0 To gs_varnumber - 1
                If mode = 1 Then
                    g_resgriddata(la + 1, lb + 1) = Format(dmat(la, lb), "0.000")
                ElseIf mode = 2 Then
                    g_resgriddata(la + 1, lb + 1) = Format(hmat(la, lb), "0.000")
                ElseIf mode = 3 Then
                    g_resgriddata(la + 1, lb + 1) = Format(fmat(la, lb), "0.000")
                End If
            Next
        Next
        ' Column labels come from grid row 0 and row labels from grid column 0, at each variable's
        ' grid index.
        For la = 0 To gs_varnumber - 1
            g_resgriddata(0, la + 1) = g_grid(g_currentpage, 0, gs_vardata(la))
            g_resgriddata(la + 1, 0) = g_grid(g_currentpage, gs_vardata(la), 0)
        Next
        If mode = 1 Then
            g_resgridcaption = "直接影響行列"
        ElseIf mode = 2 Then
            g_resgridcaption = "間接影響行列"
        ElseIf mode = 3 Then
            g_resgridcaption = "全影響行列"
        End If
        ' Any earlier result grid is disposed and a new one built, then set_format is called on
        ' the new form.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
        Exit Sub
L1:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Outputs the received-share vector in column 1 and the given-share vector in column 2, one
    ''' row per variable.
    ''' </summary>
    Private Sub cmdEffect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEffect.Click
        'On Error GoTo L1
        Dim la As Integer
        Dim mode As Integer
        Dim ni As Integer
        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If
        If rdSel1.Checked Then
            mode = 1
        ElseIf rdSel2.Checked Then
            mode = 2
        ElseIf rdSel3.Checked = True Then
            mode = 3
        End If
        ni = dematel(mode)
        If ni = 0 Then GoTo L1
        '結果出力
        g_resgridrow = gs_varnumber
        g_resgridcol = 2
        ReDim g_resgriddata(gs_varnumber, 2)
        For la = 0 To gs_varnumber - 1
            g_resgriddata(la + 1, 1) = Format(vvec(la), "0.000")
            g_resgriddata(la + 1, 2) = Format(wvec(la), "0.000")
        Next
        g_resgriddata(0, 1) = "被影響度"
        g_resgriddata(0, 2) = "影響度"
        For la = 0 To gs_varnumber - 1
            g_resgriddata(la + 1, 0) = g_grid(g_currentpage, gs_vardata(la), 0)
        Next
        If mode = 1 Then
            g_resgridcaption = "被直接影響度・直接影響度"
        ElseIf mode = 2 Then
            g_resgridcaption = "被間接影響度・間接影響度"
        ElseIf mode = 3 Then
            g_resgridcaption = "被全影響度・全影響度"
        End If
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, gs_varnumber, 2, "0.000")
        Exit Sub
L1:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Puts the given share in graph column 1 and the received share in column 2, the reverse of
    ''' the table order; on failure it shows g_message rather than a fixed text.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        'On Error GoTo L1
        Dim la As Integer
        Dim mode As Integer
        Dim ni As Integer
        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If
        If rdSel1.Checked Then
            mode = 1
        ElseIf rdSel2.Checked Then
            mode = 2
        ElseIf rdSel3.Checked = True Then
            mode = 3
        End If
        ni = dematel(mode)
        If ni = 0 Then GoTo L1
        '結果出力
        g_resgraphrow = gs_varnumber
        g_resgraphcol = 2
        ReDim g_resgraphdata(gs_varnumber, 2)
        g_resgraphdata(0, 1) = "影響度"
        g_resgraphdata(0, 2) = "被影響度"
        For la = 0 To gs_varnumber - 1
            g_resgraphdata(la + 1, 1) = wvec(la)
            g_resgraphdata(la + 1, 2) = vvec(la)
        Next
        For la = 0 To gs_varnumber - 1
            g_resgraphdata(la + 1, 0) = g_grid(g_currentpage, gs_vardata(la), 0)
        Next
        If mode = 1 Then
            g_resgraphcaption = "散布図　被直接影響度/直接影響度"
        ElseIf mode = 2 Then
            g_resgraphcaption = "散布図　被間接影響度/間接影響度"
        ElseIf mode = 3 Then
            g_resgraphcaption = "散布図　被全影響度/全影響度"
        End If
        ' These globals are set before the graph form is constructed.
        g_graphtype = 1
        g_integer(0) = 2
        g_integer(1) = 1
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph()
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Outputs rmat; the labels are taken through sellist so they follow the reordered rows and
    ''' columns.
    ''' </summary>
    Private Sub cmdHierarchy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHierarchy.Click
        'On Error GoTo L1
        Dim la, lb As Integer
        Dim mode As Integer
        Dim ni As Integer
        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If
        If rdSel1.Checked Then
            mode = 1
        ElseIf rdSel2.Checked Then
            mode = 2
        ElseIf rdSel3.Checked = True Then
            mode = 3
        End If
        ni = dematel(mode)
        If ni = 0 Then GoTo L1
        '結果出力
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(gs_varnumber, gs_varnumber)
        For la = 0 To gs_varnumber - 1
            For lb = 0 To gs_varnumber - 1
                g_resgriddata(la + 1, lb + 1) = Format(rmat(la, lb), "0.000")
            Next
        Next
        For la = 0 To gs_varnumber - 1
            ' Label lookup goes position, then sellist, then gs_vardata, then the grid.
            g_resgriddata(0, la + 1) = g_grid(g_currentpage, 0, gs_vardata(sellist(la)))
            g_resgriddata(la + 1, 0) = g_grid(g_currentpage, gs_vardata(sellist(la)), 0)
        Next
        If mode = 1 Then
            g_resgridcaption = "階層化直接影響行列　しきい値（" & Format(thres, "0.000") & "）"
        ElseIf mode = 2 Then
            g_resgridcaption = "階層化間接影響行列　しきい値（" & Format(thres, "0.000") & "）"
        ElseIf mode = 3 Then
            g_resgridcaption = "階層化全影響行列　しきい値（" & Format(thres, "0.000") & "）"
        End If
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
        Exit Sub
L1:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Outputs tmat in the original variable order, with the threshold used shown in the caption.
    ''' </summary>
    Private Sub cmdThreshold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdThreshold.Click
        'On Error GoTo L1
        Dim la, lb As Integer
        Dim mode As Integer
        Dim ni As Integer
        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If
        If rdSel1.Checked Then
            mode = 1
        ElseIf rdSel2.Checked Then
            mode = 2
        ElseIf rdSel3.Checked = True Then
            mode = 3
        End If
        ni = dematel(mode)
        If ni = 0 Then GoTo L1
        '結果出力
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(gs_varnumber, gs_varnumber)
        For la = 0 To gs_varnumber - 1
            For lb = 0 To gs_varnumber - 1
                g_resgriddata(la + 1, lb + 1) = Format(tmat(la, lb), "0.000")
            Next
        Next
        For la = 0 To gs_varnumber - 1
            g_resgriddata(0, la + 1) = g_grid(g_currentpage, 0, gs_vardata(la))
            g_resgriddata(la + 1, 0) = g_grid(g_currentpage, gs_vardata(la), 0)
        Next
        If mode = 1 Then
            g_resgridcaption = "直接しきい値影響行列　しきい値（" & Format(thres, "0.000") & "）"
        ElseIf mode = 2 Then
            g_resgridcaption = "間接しきい値影響行列　しきい値（" & Format(thres, "0.000") & "）"
        ElseIf mode = 3 Then
            g_resgridcaption = "全しきい値影響行列　しきい値（" & Format(thres, "0.000") & "）"
        End If
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
        Exit Sub
L1:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Clearing gs_varnumber makes the first dematel run fall back to all columns; the form sits 25
    ''' pixels from the top and right edges of the MDI parent.
    ''' </summary>
    Private Sub frmDematel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gs_varnumber = 0
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        Me.Focus()
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set()
    End Sub

    ''' <summary>
    ''' Clears the global reference so other code can see the form is closed.
    ''' </summary>
    Private Sub frmDematel_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmDematel = Nothing
    End Sub

    Private Sub frmDematel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpScale.Enter
        Me.Focus()
    End Sub
End Class
