' Pairs records from two groups by propensity score and shows the pairs, or the rows used, in a
' result grid. Both buttons first call stat_makedata(1), which fills the gs_ globals, then
' set_match. set_match copies those globals into local arrays and greedily pairs the closest
' remaining scores into the form-level result array. Each button then reads result, nresult and
' ndisp to build g_resgriddata before opening a new frmResultGrid. With Option Compare Text, the
' string comparisons below ignore case.
Option Compare Text
Public Class frmSMatch
    ''' <summary>
    ''' nresult is the number of accepted pairs, the rows of result that the buttons read.
    ''' </summary>
    Dim nresult As Integer
    ''' <summary>
    ''' Row layout: 0–1 record names, 2–3 scores, then ndisp interleaved group1/group2 values from
    ''' 4, then the two source row numbers at 2*ndisp+4 and 2*ndisp+5.
    ''' </summary>
    Dim result(,) As Object
    Dim ndisp As Integer

    ''' <summary>
    ''' The form is an MDI child and shows itself when constructed, so creating it is enough to
    ''' display it.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MyBase.Show()
    End Sub

    Private Sub frmSMatch_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global reference so it does not keep pointing at a disposed form.
        g_frmSMatch = Nothing
    End Sub

    Private Sub frmSMatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        ' Pins the form to the top-right of the MDI parent, 25 pixels in from its width.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub
    Private Function set_match() As Integer
        On Error GoTo L0
        Dim n1 As Integer
        Dim n2 As Integer
        Dim nmax As Integer
        Dim nn1 As Integer
        Dim nn2 As Integer
        Dim ind1 As Integer
        Dim ind2 As Integer
        Dim dist As Double
        Dim dist2 As Double
        Dim av As Double
        Dim variance As Double
        Dim sd As Double
        Dim ratio As Double
        Dim data1(,) As Object
        Dim data2(,) As Object
        Dim recname1() As String
        Dim recname2() As String
        Dim rowdata1() As Integer
        Dim rowdata2() As Integer
        Dim kensa As Integer
        Dim s1() As Double
        Dim s2() As Double
        Dim s11 As Double
        Dim s22 As Double


        ' gs_data holds, for each group, one score column followed by ndisp variable columns, so
        ' ndisp counts the variables beyond the two required ones.
        ndisp = (gs_pvarnumber - 2)
        If ndisp < 0 Then
            g_message = "変数は最低でも、分類、傾向スコアの２つは選んで下さい。"
            GoTo L1
        End If

        n1 = gs_recnumber(0)
        n2 = gs_recnumber(ndisp + 1)

        If n1 > n2 Then
            nmax = n1
        Else
            nmax = n2
        End If

        ReDim s1(n1 - 1)
        ReDim s2(n2 - 1)
        ReDim data1(n1 - 1, ndisp - 1)
        ReDim data2(n2 - 1, ndisp - 1)
        ReDim recname1(n1 - 1)
        ReDim recname2(n2 - 1)
        ReDim rowdata1(n1 - 1)
        ReDim rowdata2(n2 - 1)

        ' Group 1 uses gs_data columns 0..ndisp, and its row numbers and names come from column 0
        ' of gs_rowdata2 and gs_recname2. Blank names fall back to "Row" plus the row number.
        For nn1 = 0 To n1 - 1
            s1(nn1) = gs_data(nn1, 0)
            For nn2 = 0 To ndisp - 1
                data1(nn1, nn2) = gs_data(nn1, nn2 + 1)
            Next nn2
            rowdata1(nn1) = gs_rowdata2(nn1, 0)
            If gs_recname2(nn1, 0) <> "" Then
                recname1(nn1) = gs_recname2(nn1, 0)
            Else
                recname1(nn1) = "Row" & gs_rowdata2(nn1, 0)
            End If
        Next
        ' Group 2's block starts at column ndisp+1 and uses column 1 of the row and name arrays.
        For nn1 = 0 To n2 - 1
            s2(nn1) = gs_data(nn1, ndisp + 1)
            For nn2 = 0 To ndisp - 1
                data2(nn1, nn2) = gs_data(nn1, ndisp + nn2 + 2)
            Next nn2
            rowdata2(nn1) = gs_rowdata2(nn1, 1)
            If gs_recname2(nn1, 1) <> "" Then
                recname2(nn1) = gs_recname2(nn1, 1)
            Else
                recname2(nn1) = "Row" & gs_rowdata2(nn1, 1)
            End If
        Next

        ' Builds the pooled sample standard deviation of all scores from their sum and sum of
        ' squares. For example, scores 1 and 3 against 5 give av 3 and variance 35/2 − 9·3/2 = 4,
        ' so sd is 2.
        s11 = 0
        s22 = 0
        For nn1 = 0 To n1 - 1
            s11 = s11 + s1(nn1)
            s22 = s22 + s1(nn1) ^ 2
        Next
        For nn1 = 0 To n2 - 1
            s11 = s11 + s2(nn1)
            s22 = s22 + s2(nn1) ^ 2
        Next
        av = s11 / (n1 + n2)
        variance = s22 / (n1 + n2 - 1) - av ^ 2 * (n1 + n2) / (n1 + n2 - 1)
        sd = variance ^ 0.5

        ' The caliper is ratio × sd, and Val returns 0 for non-numeric text.
        ratio = Val(txtRatio.Text)

        ReDim result(nmax - 1, 2 * ndisp + 5)
        kensa = 1
        nresult = 0
        ' Each pass scans every remaining cross-group pair for the smallest absolute score
        ' difference. Because the test is a strict <, the first pair found wins ties.
        While kensa = 1
            dist = 10 ^ 100
            For nn1 = 0 To n1 - 1
                For nn2 = 0 To n2 - 1
                    dist2 = Math.Abs(s1(nn1) - s2(nn2))
                    If dist2 < dist Then
                        dist = dist2
                        ind1 = nn1
                        ind2 = nn2
                    End If
                Next nn2
            Next nn1
            ' The row is filled before the caliper test, but nresult only grows after the test, so
            ' a rejected best pair sits beyond nresult and is never read.
            result(nresult, 0) = recname1(ind1)
            result(nresult, 1) = recname2(ind2)
            result(nresult, 2) = s1(ind1)
            result(nresult, 3) = s2(ind2)
            For nn2 = 0 To ndisp - 1
                result(nresult, 4 + 2 * nn2) = data1(ind1, nn2)
                result(nresult, 5 + 2 * nn2) = data2(ind2, nn2)
            Next nn2
            result(nresult, 2 * ndisp + 4) = rowdata1(ind1)
            result(nresult, 2 * ndisp + 5) = rowdata2(ind2)
            ' For example, with a caliper of 0.1, scores {0.2, 0.5} and {0.45, 0.9} first pair 0.5
            ' with 0.45 (difference 0.05). The next best difference is 0.7, so matching stops with
            ' nresult = 1.
            If dist > ratio * sd Then
                Exit While
            End If
            nresult = nresult + 1
            ' Removes the matched record by shifting later entries down one place. n1 and n2 then
            ' shrink, so the scans ignore the stale last slot.
            For nn1 = ind1 To n1 - 2
                s1(nn1) = s1(nn1 + 1)
                For nn2 = 0 To ndisp - 1
                    data1(nn1, nn2) = data1(nn1 + 1, nn2)
                Next nn2
                recname1(nn1) = recname1(nn1 + 1)
                rowdata1(nn1) = rowdata1(nn1 + 1)
            Next nn1
            For nn1 = ind2 To n2 - 2
                s2(nn1) = s2(nn1 + 1)
                For nn2 = 0 To ndisp - 1
                    data2(nn1, nn2) = data2(nn1 + 1, nn2)
                Next nn2
                recname2(nn1) = recname2(nn1 + 1)
                rowdata2(nn1) = rowdata2(nn1 + 1)
            Next nn1
            n1 = n1 - 1
            n2 = n2 - 1
            ' Matching also ends when either group runs out of records.
            If n1 = 0 Or n2 = 0 Then
                kensa = 0
            End If
        End While
        set_match = 0
        Exit Function
' Runtime errors land here, while the variable-count check jumps to L1 with its own message. Both
' paths return 1.
L0:
        g_message = "マッチングに問題があります。(set_match)"
L1:
        set_match = 1
    End Function

    Private Sub cmdUseData_Click(sender As Object, e As EventArgs) Handles cmdUseData.Click

        On Error GoTo L1
        Dim i As Integer
        Dim j As Integer
        Dim kensa As Integer
        Dim ret As Integer
        Dim nn As Integer

        g_message = "利用データの出力に問題があります。"
        ret = stat_makedata(1)
        If ret = 1 Then
            GoTo L1
        End If
        ret = set_match()
        If ret = 1 Then
            GoTo L1
        End If

        ' Builds one output column with a header row, plus a row label per grid row of the current
        ' page.
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "利用"

        nn = 0
        For j = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(j + 1, 0) = g_grid(g_currentpage, j + 1, 0)
            ' A selected row gets the value from its gs_pvardata(0) column only when its row
            ' number appears on either side of an accepted pair. Other rows get an empty string.
            If g_varselect(j) = 1 Then
                kensa = 0
                For i = 0 To nresult - 1
                    If result(i, 2 * ndisp + 4) = j + 1 Then
                        kensa = 1
                        Exit For
                    End If
                    If result(i, 2 * ndisp + 5) = j + 1 Then
                        kensa = 1
                        Exit For
                    End If
                Next i
                If kensa = 1 Then
                    g_resgriddata(j + 1, 1) = g_grid(g_currentpage, j + 1, gs_pvardata(0))
                Else
                    g_resgriddata(j + 1, 1) = ""
                End If
            Else
                g_resgriddata(j + 1, 1) = ""
            End If
        Next j

        g_resgridautodecimal = False
        g_resgridcaption = "利用データ"
        ' Any open result grid is disposed first, so only one is shown.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        Exit Sub

L1:
        MsgBox(g_message, vbExclamation)

    End Sub

    Private Sub cmdMatch_Click(sender As Object, e As EventArgs) Handles cmdMatch.Click

        On Error GoTo L1
        Dim i As Integer
        Dim j As Integer
        Dim nn As Integer
        Dim nmax1 As Integer
        Dim ret As Integer

        g_message = "傾向スコアマッチングに問題があります。"
        ret = stat_makedata(1)
        If ret = 1 Then
            GoTo L1
        End If
        ret = set_match()
        If ret = 1 Then
            GoTo L1
        End If

        ' The group count comes from gs_varnumber divided by the number of columns per group
        ' (score plus variables), and it must equal 2.
        nmax1 = gs_varnumber \ (gs_pvarnumber - 1)
        If nmax1 <> 2 Then
            g_message = "群の数は2つです。"
            GoTo L1
        End If

        ' The output has one row per accepted pair. Its columns are: label, two record names, two
        ' scores, the score difference, then the variable values.
        g_resgridrow = nresult
        g_resgridcol = 5 + 2 * ndisp
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "レコード" & gs_catname1(0)
        g_resgriddata(0, 2) = "レコード" & gs_catname1(1)
        g_resgriddata(0, 3) = "スコア" & gs_catname1(0)
        g_resgriddata(0, 4) = "スコア" & gs_catname1(1)
        g_resgriddata(0, 5) = "スコア差"

        For nn = 0 To ndisp - 1
            g_resgriddata(0, 6 + 2 * nn) = gs_varname(nn + 1)
            g_resgriddata(0, 7 + 2 * nn) = gs_varname(ndisp + nn + 2)
        Next

        For j = 0 To nresult - 1
            g_resgriddata(j + 1, 0) = Format(j + 1, "")
            For i = 0 To 3
                g_resgriddata(j + 1, i + 1) = result(j, i)
            Next
            g_resgriddata(j + 1, 5) = result(j, 2) - result(j, 3)

            ' Grid column i+1 takes result column i−1. This shifts past the inserted difference
            ' column and stops before the stored row numbers.
            For i = 5 To 2 * ndisp + 4
                g_resgriddata(j + 1, i + 1) = result(j, i - 1)
            Next
        Next j

        g_resgridautodecimal = False
        g_resgridcaption = "マッチングデータ"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 3, g_resgridrow, 5, "0.000")

        Exit Sub

L1:
        MsgBox(g_message, vbExclamation)
    End Sub
End Class
