' Builds control charts and summary statistics from the variables selected on the current grid
' page. Each chart or statistics handler checks how many variables are selected, calls
' stat_makedata(4), reads gs_data and gs_recnumber, and derives a center line with upper and lower
' limits. It then fills shared result globals: g_resgraphdata with its caption and g_graphtype, or
' g_resgriddata with its caption. Last, it disposes any open frmResultGraph or frmResultGrid and
' creates a new one. The table in field a must be filled by set_aparam before a handler looks it
' up by subgroup size n. When chkManage is checked, the CL/UCL/LCL text boxes override the
' computed limits in the Xbar, R and basic-statistics handlers.
Option Compare Text
Imports System
Imports System.Windows.Forms

Public Class frmQGraph
    ''' <summary>
    ''' Constant table indexed by (subgroup size n, column), filled for n from 2 to 10 only. Column
    ''' 0 scales the mean range into Xbar limits. Columns 1 and 2 scale it into the lower and upper
    ''' R-chart limits. Rows 0 and 1 stay zero.
    ''' </summary>
    Private a(,) As Double


    ''' <summary>
    ''' Sets the MDI parent and shows the form itself, so creating it with New is enough to display
    ''' it.
    ''' </summary>
    Public Sub New()

        '    This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub


    Private Sub cmdSet_Click(sender As System.Object, e As System.EventArgs) Handles cmdSet.Click
        ' The new instance is only stored in g_frmSt_Set; nothing else is done with it here.
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub frmQGraph_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        ' Clearing the global means a Nothing check on g_frmQGraph reports no live instance once
        ' this form is gone.
        g_frmQGraph = Nothing
    End Sub

    Private Sub frmQGraph_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top-right of the MDI parent, 25 pixels in from the parent's right
        ' edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        ' The manual limit boxes start disabled; chkManage_CheckedChanged is the only place that
        ' enables them.
        txtCL.Enabled = False
        txtLCL.Enabled = False
        txtUCL.Enabled = False


    End Sub

    ''' <summary>
    ''' ReDim discards any earlier contents and the table is rebuilt on every call. Subgroup sizes
    ''' above 10 take branches that never index this table.
    ''' </summary>
    Private Sub set_aparam()
        ReDim a(10, 2)
        a(2, 0) = 1.88
        a(2, 1) = 0
        a(2, 2) = 3.267
        a(3, 0) = 1.023
        a(3, 1) = 0
        a(3, 2) = 2.574
        a(4, 0) = 0.729
        a(4, 1) = 0
        a(4, 2) = 2.282
        a(5, 0) = 0.577
        a(5, 1) = 0
        a(5, 2) = 2.114
        a(6, 0) = 0.483
        a(6, 1) = 0
        a(6, 2) = 2.004
        a(7, 0) = 0.419
        a(7, 1) = 0.076
        a(7, 2) = 1.924
        a(8, 0) = 0.373
        a(8, 1) = 0.136
        a(8, 2) = 1.864
        a(9, 0) = 0.337
        a(9, 1) = 0.184
        a(9, 2) = 1.816
        a(10, 0) = 0.308
        a(10, 1) = 0.223
        a(10, 2) = 1.777
    End Sub

    Private Sub cmdXbarChart_Click(sender As System.Object, e As System.EventArgs) Handles cmdXbarChart.Click
        ' Any runtime error jumps to L1, which shows whatever g_message holds, so the generic
        ' message set next covers unexpected failures.
        On Error GoTo L1
        g_message = "処理できません。"
        ' A range and a within-row spread need at least two values per row, so fewer than two
        ' selected variables is refused before any work.
        If gs_varnumber < 2 Then
            g_message = "変数を２つ以上選択して下さい。"
            GoTo L1
        End If

        set_aparam()

        Dim i As Integer
        Dim j As Integer
        Dim ret As Integer
        Dim w As Integer
        Dim n As Integer
        Dim a1 As Integer
        Dim a2 As Integer
        Dim k1 As Double
        Dim k2 As Double
        Dim wk1 As Double
        Dim wk2 As Double
        Dim wkmax As Double
        Dim wkmin As Double
        Dim aver() As Double
        Dim raiz() As Double
        Dim bunsan() As Double

        Dim allAver As Double
        Dim allBunsan As Double
        Dim allRaiz As Double
        Dim allRaizaver As Double
        Dim CL As Double
        Dim UCL As Double
        Dim LCL As Double
        Dim cmd As Integer

        cmd = 4
        ' A return of 1 aborts with the current message; gs_data, gs_recnumber and gs_varnumber
        ' are read only after this call.
        ret = stat_makedata(cmd)
        If ret = 1 Then GoTo L1

        ' w is the number of data rows, each one subgroup; n is the number of values per row, one
        ' per selected variable.
        w = gs_recnumber(0)
        n = gs_varnumber
        ReDim aver(w - 1)
        ReDim raiz(w - 1)
        ReDim bunsan(w - 1)
        ' Per row: mean, range and bunsan (mean of squares minus squared mean). Example, row
        ' values 2, 4, 9: wk1=15, wk2=101, aver=5, raiz=7, bunsan=101/3-25≈8.667.
        For a1 = 0 To w - 1
            wk1 = gs_data(a1, 0)
            wk2 = gs_data(a1, 0) ^ 2
            ' wkmax - wkmin is the range and is never negative.
            wkmax = wk1
            wkmin = wk1
            For a2 = 1 To n - 1
                If wkmin > gs_data(a1, a2) Then
                    wkmin = gs_data(a1, a2)
                End If
                If wkmax < gs_data(a1, a2) Then
                    wkmax = gs_data(a1, a2)
                End If
                wk1 = wk1 + gs_data(a1, a2)
                wk2 = wk2 + gs_data(a1, a2) ^ 2
            Next
            aver(a1) = wk1 / n
            raiz(a1) = wkmax - wkmin
            If Not n < 2 Then
                bunsan(a1) = wk2 / n - aver(a1) ^ 2
            End If
        Next
        allAver = 0
        allRaiz = 0
        allRaizaver = 0
        ' allRaizaver sums squared row means, so the expression on allBunsan gives the spread of
        ' the row means. It is the square root of their mean square minus their squared mean.
        For a1 = 0 To w - 1
            allAver = allAver + aver(a1)
            allRaiz = allRaiz + raiz(a1)
            allRaizaver = allRaizaver + aver(a1) ^ 2
        Next
        k1 = allAver / w
        k2 = allRaiz / w
        allBunsan = (allRaizaver / w - k1 ^ 2) ^ 0.5
        CL = k1
        ' Example with n=5, grand mean k1=10 and mean range k2=2: UCL=10+0.577×2=11.154,
        ' LCL=8.846. A negative LCL is clipped to 0.
        If n <= 10 Then
            UCL = k1 + a(n, 0) * k2
            LCL = k1 - a(n, 0) * k2
            If LCL < 0 Then
                LCL = 0
            End If
        Else
            ' Rows with more than 10 values use ±3 times the spread of the row means instead of
            ' the table.
            UCL = k1 + 3 * allBunsan
            LCL = k1 - 3 * allBunsan
            If LCL < 0 Then
                LCL = 0
            End If
        End If

        ' Typed limits replace the computed ones. g_integer(1) is set to 1 before validation, so
        ' it stays 1 even when the check below fails.
        If chkManage.Checked = True Then
            g_integer(1) = 1
            ' All three boxes must be non-empty. Val reads only a leading number, so text that
            ' does not start with one becomes 0.
            If txtCL.Text = "" Or txtLCL.Text = "" Or txtUCL.Text = "" Then
                g_message = "CL,LCL,UCLの値を指定して下さい。"
                GoTo L1
            End If
            CL = Val(txtCL.Text)
            LCL = Val(txtLCL.Text)
            UCL = Val(txtUCL.Text)
        End If
        ' The caption marks control or analysis mode and adds a ±3s note when the table was not
        ' used (n above 10).
        If chkManage.Checked = True Then
            If n <= 10 Then
                g_resgraphcaption = "管理用 Xbar 管理図"
            Else
                g_resgraphcaption = "管理用 Xbar 管理図(±3s)"
            End If
        Else
            If n <= 10 Then
                g_resgraphcaption = "解析用 Xbar 管理図"
            Else
                g_resgraphcaption = "解析用 Xbar 管理図(±3s)"
            End If
        End If
        ' Every chart handler here uses graph type 18 and a layout of value, CL, UCL and LCL
        ' columns.
        g_graphtype = 18
        ' There is one output row per grid row of the current page. Row 0 holds the column
        ' headers, so the array is dimensioned to (rows, 4).
        g_resgraphrow = g_rownumber(g_currentpage)
        g_resgraphcol = 4
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "値"
        g_resgraphdata(0, 2) = "CL"
        g_resgraphdata(0, 3) = "UCL"
        g_resgraphdata(0, 4) = "LCL"
        ' Column 0 copies each grid row's label from grid column 0.
        For i = 0 To g_resgraphrow - 1
            g_resgraphdata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
        Next
        j = 0
        ' j advances only on rows with g_varselect = 1, so aver is consumed in order by selected
        ' rows. Unselected rows get "" and leave a gap. CL, UCL and LCL repeat on every row.
        For i = 0 To g_resgraphrow - 1
            If g_varselect(i) = 1 Then
                g_resgraphdata(i + 1, 1) = aver(j)
                j = j + 1
            Else
                g_resgraphdata(i + 1, 1) = ""
            End If

            g_resgraphdata(i + 1, 2) = CL
            g_resgraphdata(i + 1, 3) = UCL
            g_resgraphdata(i + 1, 4) = LCL
        Next
        ' g_integer(0) is 0 in every chart handler except the p chart, which sets it to 1 and has
        ' limits that vary by row.
        g_integer(0) = 0
        ' The previous result window is disposed before the new one is created, so at most one is
        ' kept in g_frmResultGraph. All the g_resgraph globals are written before this point.
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        ' Exit Sub keeps the success path from falling through into the message at L1.
        Exit Sub
L1:
        MsgBox(g_message, vbExclamation)

    End Sub


    ''' <summary>
    ''' Individual-values chart: exactly one variable, each selected row contributing one value,
    ''' with limits taken from moving ranges between neighbouring rows.
    ''' </summary>
    Private Sub cmdXChart_Click(sender As System.Object, e As System.EventArgs) Handles cmdXChart.Click
        On Error GoTo L1
        Dim i As Integer
        Dim j As Integer
        Dim ret As Integer
        Dim a1 As Integer
        Dim w As Integer
        Dim b As Integer
        Dim allAver As Double
        Dim allRaiz As Double
        Dim CL As Double
        Dim UCL As Double
        Dim LCL As Double
        Dim cmd As Integer

        g_message = "処理できません。"
        If gs_varnumber <> 1 Then
            g_message = "変数は１つ選択して下さい。"
            GoTo L1
        End If

        cmd = 4
        ret = stat_makedata(cmd)
        If ret = 1 Then GoTo L1

        ' w counts grid rows rather than data rows, because adjacency of selected grid rows
        ' decides which moving ranges exist.
        w = g_rownumber(g_currentpage)
        j = 0
        b = 0
        allAver = 0
        allRaiz = 0

        ' A moving range is taken only when the previous grid row is also selected; j indexes
        ' gs_data over selected rows only. Example with values 5, 7, 6: ranges 2 and 1, b=2, sum
        ' of values 18, j=3.
        For a1 = 0 To w - 1
            If g_varselect(a1) = 1 Then
                allAver = allAver + gs_data(j, 0)
                If a1 >= 1 Then
                    If g_varselect(a1 - 1) = 1 Then
                        allRaiz = allRaiz + Math.Abs(gs_data(j, 0) - gs_data(j - 1, 0))
                        b = b + 1
                    End If
                End If
                j = j + 1
            End If
        Next

        allAver = allAver / j
        allRaiz = allRaiz / b

        CL = allAver
        ' Continuing the example: mean 6, mean moving range 1.5, UCL=6+2.659×1.5=9.9885,
        ' LCL=2.0115.
        UCL = allAver + 2.659 * allRaiz
        LCL = allAver - 2.659 * allRaiz
        If LCL < 0 Then
            LCL = 0
        End If

        g_resgraphcaption = "解析用 X 管理図"
        g_graphtype = 18
        g_resgraphrow = g_rownumber(g_currentpage)
        g_resgraphcol = 4
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "値"
        g_resgraphdata(0, 2) = "CL"
        g_resgraphdata(0, 3) = "UCL"
        g_resgraphdata(0, 4) = "LCL"
        For i = 0 To g_resgraphrow - 1
            g_resgraphdata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
        Next
        j = 0
        For i = 0 To g_resgraphrow - 1
            If g_varselect(i) = 1 Then
                g_resgraphdata(i + 1, 1) = gs_data(j, 0)
                j = j + 1
            Else
                g_resgraphdata(i + 1, 1) = ""
            End If

            g_resgraphdata(i + 1, 2) = CL
            g_resgraphdata(i + 1, 3) = UCL
            g_resgraphdata(i + 1, 4) = LCL
        Next
        g_integer(0) = 0
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub
L1:
        MsgBox(g_message, vbExclamation)


    End Sub

    ''' <summary>
    ''' Range chart: plots each row's range against limits from the mean range, with the same
    ''' two-variable minimum as the Xbar chart.
    ''' </summary>
    Private Sub cmdRChart_Click(sender As System.Object, e As System.EventArgs) Handles cmdRChart.Click
        On Error GoTo L1
        Dim i As Integer
        Dim j As Integer
        Dim ret As Integer
        Dim w As Integer
        Dim n As Integer
        Dim a1 As Integer
        Dim a2 As Integer
        Dim k2 As Double
        Dim wk1 As Double
        Dim wkmax As Double
        Dim wkmin As Double
        Dim aver() As Double

        Dim allBunsan As Double
        Dim allRaiz As Double
        Dim allRaizaver As Double
        Dim CL As Double
        Dim UCL As Double
        Dim LCL As Double
        Dim cmd As Integer


        g_message = "処理できません。"
        If gs_varnumber < 2 Then
            g_message = "変数を２つ以上選択して下さい。"
            GoTo L1
        End If

        set_aparam()

        cmd = 4
        ret = stat_makedata(cmd)
        If ret = 1 Then GoTo L1

        w = gs_recnumber(0)
        n = gs_varnumber
        ReDim aver(w - 1)
        For a1 = 0 To w - 1
            wk1 = gs_data(a1, 0)
            wkmax = wk1
            wkmin = wk1
            For a2 = 1 To n - 1
                If wkmin > gs_data(a1, a2) Then
                    wkmin = gs_data(a1, a2)
                End If
                If wkmax < gs_data(a1, a2) Then
                    wkmax = gs_data(a1, a2)
                End If
            Next
            ' aver holds ranges here, not means.
            aver(a1) = wkmax - wkmin
        Next

        allRaiz = 0
        allRaizaver = 0
        For a1 = 0 To w - 1
            allRaiz = allRaiz + aver(a1)
            allRaizaver = allRaizaver + aver(a1) ^ 2
        Next
        ' k2 is the mean range; allBunsan is the spread of the ranges about k2.
        k2 = allRaiz / w
        allBunsan = (allRaizaver / w - k2 ^ 2) ^ 0.5
        CL = k2
        ' Example with n=5 and k2=2: UCL=2.114×2=4.228, LCL=0×2=0. With n=7, LCL=0.076×2=0.152.
        If n <= 10 Then
            UCL = a(n, 2) * k2
            LCL = a(n, 1) * k2
        Else
            ' Above 10 values per row, the limits are ±3 times the spread of the ranges, with the
            ' lower limit clipped at 0.
            UCL = k2 + 3 * allBunsan
            LCL = k2 - 3 * allBunsan
            If LCL < 0 Then
                LCL = 0
            End If
        End If

        ' Only CL and UCL are required here. A blank LCL becomes 0, unlike the Xbar chart, which
        ' refuses it.
        If chkManage.Checked = True Then
            If txtCL.Text = "" Or txtUCL.Text = "" Then
                g_message = "CL,LCL,UCLの値を指定して下さい。"
                GoTo L1
            End If
            CL = Val(txtCL.Text)
            UCL = Val(txtUCL.Text)
            If txtLCL.Text = "" Then
                LCL = 0
            Else
                LCL = Val(txtLCL.Text)
            End If

        End If
        ' In control mode the caption ignores n. In analysis mode the caption switches when n
        ' exceeds 10.
        If chkManage.Checked = True Then
            g_resgraphcaption = "管理用 R 管理図"
        Else
            If n <= 10 Then
                g_resgraphcaption = "解析用 R 管理図"
            Else
                g_resgraphcaption = "解析用 s 管理図"
            End If
        End If
        g_graphtype = 18
        g_resgraphrow = g_rownumber(g_currentpage)
        g_resgraphcol = 4
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "値"
        g_resgraphdata(0, 2) = "CL"
        g_resgraphdata(0, 3) = "UCL"
        g_resgraphdata(0, 4) = "LCL"
        For i = 0 To g_resgraphrow - 1
            g_resgraphdata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
        Next
        j = 0
        For i = 0 To g_resgraphrow - 1
            If g_varselect(i) = 1 Then
                g_resgraphdata(i + 1, 1) = aver(j)
                j = j + 1
            Else
                g_resgraphdata(i + 1, 1) = ""
            End If

            g_resgraphdata(i + 1, 2) = CL
            g_resgraphdata(i + 1, 3) = UCL
            g_resgraphdata(i + 1, 4) = LCL
        Next
        g_integer(0) = 0
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub
L1:
        MsgBox(g_message, vbExclamation)
    End Sub


    ''' <summary>
    ''' Moving-range chart for one variable: plots absolute differences between consecutive selected
    ''' rows.
    ''' </summary>
    Private Sub cmdRsChart_Click(sender As System.Object, e As System.EventArgs) Handles cmdRsChart.Click
        On Error GoTo L1
        Dim i As Integer
        Dim j As Integer
        Dim ret As Integer
        Dim a1 As Integer
        Dim b As Integer
        Dim w As Integer
        Dim allRaiz As Double
        Dim k2 As Double
        Dim k1 As Double
        Dim allrs As Double
        Dim allRs2 As Double
        Dim CL As Double
        Dim UCL As Double
        Dim LCL As Double
        Dim cmd As Integer

        g_message = "処理できません。"
        If gs_varnumber <> 1 Then
            g_message = "変数は１つ選択して下さい。"
            GoTo L1
        End If

        cmd = 4
        ret = stat_makedata(cmd)
        If ret = 1 Then GoTo L1

        w = g_rownumber(g_currentpage)
        j = 0
        b = 0
        allRaiz = 0
        For a1 = 0 To w - 1
            If g_varselect(a1) = 1 Then
                If a1 >= 1 Then
                    If g_varselect(a1 - 1) = 1 Then
                        allRaiz = allRaiz + Math.Abs(gs_data(j, 0) - gs_data(j - 1, 0))
                        b = b + 1
                    End If
                End If
                j = j + 1
            End If
        Next

        ' Example with moving ranges 2 and 1: CL=1.5, UCL=3.267×1.5=4.9005, and LCL is always 0.
        k1 = allRaiz / b
        allrs = k1
        allRs2 = 3.267 * k1
        k2 = 0
        CL = allrs
        UCL = allRs2
        LCL = k2

        g_resgraphcaption = "解析用 R 管理図"
        g_graphtype = 18
        g_resgraphrow = g_rownumber(g_currentpage)
        g_resgraphcol = 4
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "値"
        g_resgraphdata(0, 2) = "CL"
        g_resgraphdata(0, 3) = "UCL"
        g_resgraphdata(0, 4) = "LCL"
        For i = 0 To g_resgraphrow - 1
            g_resgraphdata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
        Next
        j = 0
        ' The first grid row, and any selected row whose predecessor is unselected, has no
        ' previous value and is plotted blank. j still advances on those rows, so gs_data(j - 1)
        ' is always the preceding selected value.
        For i = 0 To g_resgraphrow - 1
            If g_varselect(i) = 1 Then
                If i >= 1 Then
                    If g_varselect(i - 1) = 1 Then
                        g_resgraphdata(i + 1, 1) = Math.Abs(gs_data(j, 0) - gs_data(j - 1, 0))
                    Else
                        g_resgraphdata(i + 1, 1) = ""
                    End If
                Else
                    g_resgraphdata(i + 1, 1) = ""
                End If
                j = j + 1
            Else
                g_resgraphdata(i + 1, 1) = ""
            End If

            g_resgraphdata(i + 1, 2) = CL
            g_resgraphdata(i + 1, 3) = UCL
            g_resgraphdata(i + 1, 4) = LCL
        Next
        g_integer(0) = 0
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub
L1:
        MsgBox(g_message, vbExclamation)
    End Sub


    ''' <summary>
    ''' np chart: exactly two variables, with column 0 as sample size and column 1 as count per row.
    ''' </summary>
    Private Sub cmdNPChart_Click(sender As System.Object, e As System.EventArgs) Handles cmdNPChart.Click
        On Error GoTo L1
        Dim i As Integer
        Dim j As Integer
        Dim ret As Integer
        Dim a1 As Integer
        Dim w As Integer
        Dim n As Integer
        Dim allSa As Double
        Dim allFu As Double
        Dim allfu2 As Double
        Dim p As Double
        Dim CL As Double
        Dim UCL As Double
        Dim LCL As Double
        Dim cmd As Integer

        g_message = "処理できません。"
        If gs_varnumber <> 2 Then
            g_message = "変数は２つ選択して下さい。（最初は試料数）"
            GoTo L1
        End If

        cmd = 4
        ret = stat_makedata(cmd)
        If ret = 1 Then GoTo L1


        w = gs_recnumber(0)
        ' The sample size is taken from the first row. Any row with a different size stops
        ' processing with a message pointing to the p chart.
        n = gs_data(0, 0)
        allSa = 0
        For a1 = 0 To w - 1
            If n <> gs_data(a1, 0) Then
                g_message = "試料数の変動するデータはp管理図で調べます。"
                GoTo L1
            End If
            allSa = allSa + gs_data(a1, 1)
        Next

        ' Example with 4 rows of size 50 and counts 2, 3, 1, 4: p=10/200=0.05, CL=2.5,
        ' spread=√(0.05×0.95×50)≈1.541, UCL≈7.123, LCL clipped from -2.12 to 0.
        p = allSa / (w * n)
        allFu = p * n
        allfu2 = (p * (1 - p) * n) ^ 0.5
        CL = allFu
        UCL = allFu + 3 * allfu2
        LCL = allFu - 3 * allfu2
        If LCL < 0 Then
            LCL = 0
        End If
        g_resgraphcaption = "np 管理図"
        g_graphtype = 18
        g_resgraphrow = g_rownumber(g_currentpage)
        g_resgraphcol = 4
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "値"
        g_resgraphdata(0, 2) = "CL"
        g_resgraphdata(0, 3) = "UCL"
        g_resgraphdata(0, 4) = "LCL"
        For i = 0 To g_resgraphrow - 1
            g_resgraphdata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
        Next
        j = 0
        For i = 0 To g_resgraphrow - 1
            If g_varselect(i) = 1 Then
                g_resgraphdata(i + 1, 1) = gs_data(j, 1)
                j = j + 1
            Else
                g_resgraphdata(i + 1, 1) = ""
            End If

            g_resgraphdata(i + 1, 2) = CL
            g_resgraphdata(i + 1, 3) = UCL
            g_resgraphdata(i + 1, 4) = LCL
        Next
        g_integer(0) = 0
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub
L1:
        MsgBox(g_message, vbExclamation)
    End Sub


    ''' <summary>
    ''' p chart: pooled proportion as the center line, with limits recomputed per row from that
    ''' row's sample size.
    ''' </summary>
    Private Sub cmdPChart_Click(sender As System.Object, e As System.EventArgs) Handles cmdPChart.Click
        On Error GoTo L1
        Dim i As Integer
        Dim j As Integer
        Dim ret As Integer
        Dim a1 As Integer
        Dim w As Integer
        Dim n As Integer
        Dim allSa As Double
        Dim allFu As Double
        Dim pkeep As Double
        Dim p As Double
        Dim CL As Double
        Dim UCL() As Double
        Dim LCL() As Double
        ' This local array shadows the field a, so set_aparam's table plays no part in this
        ' handler.
        Dim a() As Double
        Dim cmd As Integer

        g_message = "処理できません。"
        If gs_varnumber <> 2 Then
            g_message = "変数は２つ選択して下さい。（最初は試料数）"
            GoTo L1
        End If

        cmd = 4
        ret = stat_makedata(cmd)
        If ret = 1 Then GoTo L1

        ' w counts grid rows for the per-row limits; n counts data rows for the pooled totals.
        w = g_rownumber(g_currentpage)
        n = gs_recnumber(0)
        allSa = 0
        allFu = 0
        For a1 = 0 To n - 1
            allSa = allSa + gs_data(a1, 1)
            allFu = allFu + gs_data(a1, 0)
        Next

        ' Pooled proportion is total counts divided by total sample sizes, not the mean of per-row
        ' proportions.
        p = allSa / allFu
        pkeep = p
        CL = pkeep
        ReDim a(w - 1)
        ReDim UCL(w - 1)
        ReDim LCL(w - 1)
        For a1 = 0 To w - 1
            ' The sample size comes from grid column gs_vardata(0) for every grid row, selected or
            ' not, and a blank stops the handler. Example with p=0.04 and size 100:
            ' spread=√(0.000384)≈0.0196, UCL≈0.0988, LCL clipped to 0.
            If CStr(g_grid(g_currentpage, a1 + 1, gs_vardata(0))) = "" Then
                g_message = "試料数はすべて記入して下さい。"
                GoTo L1
            End If
            a(a1) = ((p * (1 - p)) / g_grid(g_currentpage, a1 + 1, gs_vardata(0))) ^ 0.5
            UCL(a1) = CL + 3 * a(a1)
            LCL(a1) = CL - 3 * a(a1)
            If LCL(a1) < 0 Then
                LCL(a1) = 0
            End If
        Next
        g_resgraphcaption = "p 管理図"
        g_graphtype = 18
        g_resgraphrow = g_rownumber(g_currentpage)
        g_resgraphcol = 4
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "値"
        g_resgraphdata(0, 2) = "CL"
        g_resgraphdata(0, 3) = "UCL"
        g_resgraphdata(0, 4) = "LCL"
        For i = 0 To g_resgraphrow - 1
            g_resgraphdata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
        Next
        j = 0
        For i = 0 To g_resgraphrow - 1
            If g_varselect(i) = 1 Then
                ' Each plotted value is the row's own proportion, count divided by sample size.
                g_resgraphdata(i + 1, 1) = gs_data(j, 1) / gs_data(j, 0)
                j = j + 1
            Else
                g_resgraphdata(i + 1, 1) = ""
            End If

            g_resgraphdata(i + 1, 2) = CL
            ' The limits are indexed by grid row i, while the value column is indexed by the
            ' selected-row counter j.
            g_resgraphdata(i + 1, 3) = UCL(i)
            g_resgraphdata(i + 1, 4) = LCL(i)
        Next
        g_integer(0) = 1
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub
L1:
        MsgBox(g_message, vbExclamation)

    End Sub

    ''' <summary>
    ''' Enables the three limit boxes only while control mode is checked.
    ''' </summary>
    Private Sub chkManage_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkManage.CheckedChanged
        If chkManage.Checked = True Then
            txtCL.Enabled = True
            txtLCL.Enabled = True
            txtUCL.Enabled = True
        Else
            txtCL.Enabled = False
            txtLCL.Enabled = False
            txtUCL.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Computes the same per-row statistics as the Xbar chart, then fills a result grid that splits
    ''' the variance into within-row and between-row parts and adds an index from the limit width.
    ''' </summary>
    Private Sub cmdBStat_Click(sender As System.Object, e As System.EventArgs) Handles cmdBStat.Click
        On Error GoTo L1
        Dim ret As Integer
        Dim w As Integer
        Dim n As Integer
        Dim a1 As Integer
        Dim a2 As Integer
        Dim k1 As Double
        Dim k2 As Double
        Dim wk1 As Double
        Dim wk2 As Double
        Dim wkmax As Double
        Dim wkmin As Double
        Dim aver() As Double
        Dim raiz() As Double
        Dim bunsan() As Double

        Dim allAver As Double
        Dim allBunsan As Double
        Dim allBunsan2 As Double
        Dim allRaiz As Double
        Dim allRaizaver As Double
        Dim CL As Double
        Dim UCL As Double
        Dim LCL As Double
        Dim muSigma As Double
        Dim totalBunsan As Double
        Dim spec As Double
        Dim cmd As Integer

        g_message = "処理できません。"
        If gs_varnumber < 2 Then
            g_message = "変数を２つ以上選択して下さい。"
            GoTo L1
        End If

        set_aparam()

        cmd = 4
        ret = stat_makedata(cmd)
        If ret = 1 Then GoTo L1

        w = gs_recnumber(0)
        n = gs_varnumber
        ReDim aver(w - 1)
        ReDim raiz(w - 1)
        ReDim bunsan(w - 1)
        For a1 = 0 To w - 1
            wk1 = gs_data(a1, 0)
            wk2 = gs_data(a1, 0) ^ 2
            wkmax = wk1
            wkmin = wk1
            For a2 = 1 To n - 1
                If wkmin > gs_data(a1, a2) Then
                    wkmin = gs_data(a1, a2)
                End If
                If wkmax < gs_data(a1, a2) Then
                    wkmax = gs_data(a1, a2)
                End If
                wk1 = wk1 + gs_data(a1, a2)
                wk2 = wk2 + gs_data(a1, a2) ^ 2
            Next
            aver(a1) = wk1 / n
            raiz(a1) = wkmax - wkmin
            If Not n < 2 Then
                bunsan(a1) = wk2 / n - aver(a1) ^ 2
            End If
        Next
        allAver = 0
        allRaiz = 0
        allRaizaver = 0
        allBunsan = 0
        For a1 = 0 To w - 1
            allAver = allAver + aver(a1)
            allRaiz = allRaiz + raiz(a1)
            allRaizaver = allRaizaver + aver(a1) ^ 2
            ' allBunsan sums the within-row bunsan values, so muSigma below is their mean.
            allBunsan = allBunsan + bunsan(a1)
        Next
        k1 = allAver / w
        k2 = allRaiz / w
        ' allBunsan2 is the spread of the row means; its square is the between-row part.
        allBunsan2 = (allRaizaver / w - k1 ^ 2) ^ 0.5
        muSigma = allBunsan / w
        CL = k1
        If n <= 10 Then
            UCL = k1 + a(n, 0) * k2
            LCL = k1 - a(n, 0) * k2
            If LCL < 0 Then
                LCL = 0
            End If
        Else
            UCL = k1 + 3 * allBunsan2
            LCL = k1 - 3 * allBunsan2
            If LCL < 0 Then
                LCL = 0
            End If
        End If

        If chkManage.Checked = True Then
            If txtCL.Text = "" Or txtLCL.Text = "" Or txtUCL.Text = "" Then
                g_message = "CL,LCL,UCLの値を指定して下さい。"
                GoTo L1
            End If
            CL = Val(txtCL.Text)
            LCL = Val(txtLCL.Text)
            UCL = Val(txtUCL.Text)
        End If
        ' Total variance is the mean within-row variance plus the between-row variance. spec is
        ' taken after any manual override, so typed limits change it.
        totalBunsan = muSigma + allBunsan2 ^ 2
        spec = UCL - LCL

        ' The grid has 8 result rows plus header row 0, with labels in column 0 and values in
        ' column 1.
        g_resgridrow = 8
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(1, 0) = "全平均"
        g_resgriddata(2, 0) = "行内分散平均"
        g_resgriddata(3, 0) = "行間分散"
        g_resgriddata(4, 0) = "全分散"
        g_resgriddata(5, 0) = "全標準偏差"
        g_resgriddata(6, 0) = "レンジ平均"
        g_resgriddata(7, 0) = "２×規格幅"
        g_resgriddata(8, 0) = "工程能力指数"
        g_resgriddata(1, 1) = k1
        g_resgriddata(2, 1) = muSigma
        g_resgriddata(3, 1) = allBunsan2 ^ 2
        g_resgriddata(4, 1) = totalBunsan
        g_resgriddata(5, 1) = totalBunsan ^ 0.5
        g_resgriddata(6, 1) = k2
        g_resgriddata(7, 1) = spec
        ' Index = spec / 6 / total standard deviation. Example: spec 6 and total variance 1 give
        ' 1.0.
        g_resgriddata(8, 1) = spec / 6 / totalBunsan ^ 0.5

        g_resgridcaption = "計算結果"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' set_format is applied to the new grid's value cells, rows 1 to 8 and column 1, with
        ' three decimals.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub
L1:
        MsgBox(g_message, vbExclamation)
    End Sub

    ''' <summary>
    ''' Summary statistics for one variable: mean, variance and mean moving range, plus an index
    ''' from the individuals-chart limit width.
    ''' </summary>
    Private Sub cmdStat_Click(sender As System.Object, e As System.EventArgs) Handles cmdStat.Click
        On Error GoTo L1
        Dim j As Integer
        Dim ret As Integer
        Dim a1 As Integer
        Dim w As Integer
        Dim b As Integer
        Dim allAver As Double
        Dim allRaiz As Double
        Dim allRaizaver As Double
        Dim aver1 As Double
        Dim raiz1 As Double
        Dim Bunsan1 As Double
        Dim CL As Double
        Dim UCL As Double
        Dim LCL As Double
        Dim spec As Double
        Dim cmd As Integer

        g_message = "処理できません。"
        If gs_varnumber <> 1 Then
            g_message = "変数は１つ選択して下さい。"
            GoTo L1
        End If

        cmd = 4
        ret = stat_makedata(cmd)
        If ret = 1 Then GoTo L1

        w = g_rownumber(g_currentpage)
        j = 0
        b = 0
        allAver = 0
        allRaiz = 0
        allRaizaver = 0
        For a1 = 0 To w - 1
            If g_varselect(a1) = 1 Then
                allAver = allAver + gs_data(j, 0)
                allRaizaver = allRaizaver + gs_data(j, 0) ^ 2
                If a1 >= 1 Then
                    If g_varselect(a1 - 1) = 1 Then
                        allRaiz = allRaiz + Math.Abs(gs_data(j, 0) - gs_data(j - 1, 0))
                        b = b + 1
                    End If
                End If
                j = j + 1
            End If
        Next

        ' Example with values 5, 7, 6: mean 6, variance 110/3-36≈0.667, mean moving range 1.5,
        ' spec=2×2.659×1.5=7.977 when LCL is not clipped.
        aver1 = allAver / j
        Bunsan1 = allRaizaver / j - aver1 ^ 2
        raiz1 = allRaiz / b
        CL = aver1
        UCL = aver1 + 2.659 * raiz1
        LCL = aver1 - 2.659 * raiz1
        If LCL < 0 Then
            LCL = 0
        End If
        spec = UCL - LCL
        g_resgridrow = 6
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(1, 0) = "平均"
        g_resgriddata(2, 0) = "分散"
        g_resgriddata(3, 0) = "標準偏差"
        g_resgriddata(4, 0) = "Ｒ平均"
        g_resgriddata(5, 0) = "２×規格幅"
        g_resgriddata(6, 0) = "工程能力指数"
        g_resgriddata(1, 1) = aver1
        g_resgriddata(2, 1) = Bunsan1
        g_resgriddata(3, 1) = Bunsan1 ^ 0.5
        g_resgriddata(4, 1) = raiz1
        g_resgriddata(5, 1) = spec
        ' Continuing the example: 7.977/6/√0.667≈1.628. A clipped LCL makes spec, and hence the
        ' index, differ from the symmetric width.
        g_resgriddata(6, 1) = spec / 6 / Bunsan1 ^ 0.5

        g_resgridcaption = "計算結果"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")


        Exit Sub
L1:
        MsgBox(g_message, vbExclamation)

    End Sub
End Class
