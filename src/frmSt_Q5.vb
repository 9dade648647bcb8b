' Runs a Wilcoxon rank-sum comparison from form buttons and passes all data through shared
' globals. Each handler picks a data layout from the two option buttons (s = 0 or 3), then calls
' stat_makedata, a ranking step and stat_primary in that order, because later code reads the
' gs_no, gs_mean and gs_dtie values those steps fill. cmdPrimary skips ranking and hands off to
' stat_dispprim, cmdRank prints rank sums, and cmdTest gets probabilities from pwil_dist. Text
' output goes through resprint and frmResultText, and grid output goes through g_resgriddata and
' frmResultGrid.
Option Strict Off
Option Explicit On
Friend Class frmSt_Q5
    Inherits System.Windows.Forms.Form

    Public Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click
        On Error GoTo ErrHandler
        Dim r As Integer
        Dim s As Integer

        ' g_message is set to the generic message first, so a runtime error or a helper returning
        ' 1 shows that text unless a check below has replaced it.
        g_message = "処理できません。"
        If optData1.Checked = True Then
            ' The first layout accepts two or more selected variables, while the second requires
            ' exactly two.
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrHandler
            End If
            s = 0
        ElseIf optData2.Checked = True Then
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo ErrHandler
            End If
            ' If neither option is checked, s keeps its default of 0 and the first layout is used.
            s = 3
        End If

        ' These helpers must run in this order, and each signals failure by returning 1, which
        ' jumps to the message box.
        r = stat_makedata(s)
        If r = 1 Then GoTo ErrHandler

        r = stat_primary()
        If r = 1 Then GoTo ErrHandler

        r = stat_dispprim(s)
        If r = 1 Then GoTo ErrHandler

        Exit Sub
ErrHandler:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' The data are ranked here first; gs_mean for entries 0 and 1 is then printed as rank sums.
    ''' </summary>
    Private Sub cmdRank_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRank.Click
        On Error GoTo ErrHandler
        Dim s As Integer
        Dim r As Integer
        Dim result As String

        g_message = "処理できません。"
        If optData1.Checked = True Then
            s = 0
        ElseIf optData2.Checked = True Then
            s = 3
        End If

        r = stat_makedata(s) : If r = 1 Then GoTo ErrHandler
        ' Multi-variable ranking is used only for the first layout with more than two variables,
        ' and single ranking is used otherwise.
        If s = 0 And gs_pvarnumber > 2 Then
            r = stat_multisetrank() : If r = 1 Then GoTo ErrHandler
        Else
            r = stat_setrank() : If r = 1 Then GoTo ErrHandler
        End If
        r = stat_primary() : If r = 1 Then GoTo ErrHandler

        result = "順位和の計算" : resprint(result)
        result = "" : resprint(result)
        '++ V1.4
        For r = 0 To 1
            result = "変数名　　　" & gs_varname(r) : resprint(result)
            result = "データ数　　" & Format(gs_no(r), "") : resprint(result)
            result = "順位和　　　" & Format(gs_mean(r), "0.0000") : resprint(result)
            ' The rank mean divides the rank sum by the count, so a sum of 15 over 5 values prints
            ' 3.0000.
            result = "順位平均　　" & Format(gs_mean(r) / gs_no(r), "0.0000") : resprint(result)
            result = "" : resprint(result)
        Next r
        '--
        g_restextcaption = "Wilcoxonの順位和検定"
        ' The previous text result window is disposed before a new one is created, so
        ' g_frmResultText holds at most one live form.
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

        Exit Sub
ErrHandler:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        ' Creates a new frmSt_Set and stores it in g_frmSt_Set, replacing any earlier reference.
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        On Error GoTo ErrHandler
        Dim r As Integer, r1 As Integer
        Dim s As Integer
        Dim m1 As Double, m2 As Double, i As Double
        Dim mv1 As Double(), mv2 As Double()
        Dim nv1 As Integer(), nv2 As Integer()
        Dim p As Double()
        Dim qq As Double
        Dim w As Integer
        Dim result As String

        g_message = "処理できません。"
        If optData1.Checked = True Then
            s = 0
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選択して下さい。"
                GoTo ErrHandler
            End If
            r = stat_makedata(s)
            If r = 1 Then GoTo ErrHandler
            ' gs_category is tested only after stat_makedata has run, and the test proceeds only
            ' when it equals 2.
            If gs_category > 2 Then
                g_message = "群が３群以上になっています。"
                GoTo ErrHandler
            ElseIf gs_category = 1 Then
                g_message = "群が１群だけです。"
                GoTo ErrHandler
            End If
            If gs_pvarnumber = 2 Then
                r = stat_setrank() : If r = 1 Then GoTo ErrHandler
            Else
                r = stat_multisetrank() : If r = 1 Then GoTo ErrHandler
            End If
            r = stat_primary() : If r = 1 Then GoTo ErrHandler

        ElseIf optData2.Checked = True Then
            s = 3
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選択して下さい。"
                GoTo ErrHandler
            End If
            r = stat_makedata(s)
            If r = 1 Then GoTo ErrHandler
            r = stat_setrank() : If r = 1 Then GoTo ErrHandler
            r = stat_primary() : If r = 1 Then GoTo ErrHandler
        End If

        ' A gs_varnumber of 2 means a single pair, which gets a text report, and any other count
        ' is handled as paired halves shown in a grid.
        If gs_varnumber = 2 Then
            ' The group with fewer values supplies the rank sum passed to pwil_dist, and ties go
            ' to group 0. m2 subtracts n(n+1)/2, the smallest possible rank sum of n ranks, which
            ' gives the Mann–Whitney U. For example, n = 3 with a rank sum of 10 gives 10 − 6 = 4.
            If gs_no(0) <= gs_no(1) Then
                m1 = gs_mean(0)
                m2 = gs_mean(0) - gs_no(0) * (gs_no(0) + 1) / 2
                qq = m1
                i = pwil_dist(gs_no(0), gs_no(1), qq, CInt(gs_dtie(0)))
            Else
                m1 = gs_mean(1)
                m2 = gs_mean(1) - gs_no(1) * (gs_no(1) + 1) / 2
                qq = m1
                i = pwil_dist(gs_no(1), gs_no(0), qq, CInt(gs_dtie(0)))
            End If

            result = "Wilcoxon の順位和検定結果" : resprint(result)
            result = "" : resprint(result)
            result = "データ数１　" & Format(gs_no(0), "") : resprint(result)
            result = "データ数２　" & Format(gs_no(1), "") : resprint(result)
            result = "中央値１　　" & Format(gs_prim(0).median, "") : resprint(result)
            result = "中央値２　　" & Format(gs_prim(1).median, "") : resprint(result)
            result = "データ数の少ない方をWsとして利用しています。" : resprint(result)
            result = "順位和１　　" & Format(gs_mean(0), "") : resprint(result)
            result = "順位和２　　" & Format(gs_mean(1), "") : resprint(result)
            '++ V1.4
            result = "順位平均１　" & Format(gs_mean(0) / gs_no(0), g_dec) : resprint(result)
            result = "順位平均２　" & Format(gs_mean(1) / gs_no(1), g_dec) : resprint(result)
            '--
            result = "M-W型統計量 " & Format(m2, g_dec) : resprint(result)
            result = "" : resprint(result)
            ' A gs_signif of 1 reports the pwil_dist value as one-sided, and any other value
            ' doubles it (0.03 becomes 0.06) before it is compared with gs_sigvalue.
            If gs_signif = 1 Then
                result = "片側確率Ｐ　　" & Format(i, g_dec) : resprint(result)
            Else
                i = 2 * i
                result = "両側確率Ｐ　　" & Format(i, g_dec) : resprint(result)
            End If
            result = "有意水準α　　" & Format(gs_sigvalue, "") : resprint(result)
            ' The comparison is strict, so a P equal to alpha is reported as no difference.
            If i < gs_sigvalue Then
                result = "Ｐ＜αより、２群の中央値間に差があるといえる。" : resprint(result)
            Else
                result = "Ｐ≧αより、２群の中央値間に差があるといえない。" : resprint(result)
            End If

            g_restextcaption = "Wilcoxon の順位和検定"
            If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
            g_frmResultText = New frmResultText
        Else
            ' Variables are split into halves, and index r is paired with w + r. With 6 variables,
            ' w = 3 and the pairs are (0,3), (1,4) and (2,5).
            w = CInt(gs_varnumber / 2)
            ReDim mv1(w - 1)
            ReDim mv2(w - 1)
            ReDim nv1(w - 1)
            ReDim nv2(w - 1)
            ReDim p(w - 1)
            For r = 0 To w - 1
                r1 = w + r
                ' Each pair tests the rank sum of its smaller group, but the tie value is always
                ' taken from gs_dtie(r).
                If gs_no(r) <= gs_no(r1) Then
                    m1 = gs_mean(r)
                    qq = m1
                    i = pwil_dist(gs_no(r), gs_no(r1), qq, CInt(gs_dtie(r)))
                Else
                    m1 = gs_mean(r1)
                    qq = m1
                    i = pwil_dist(gs_no(r1), gs_no(r), qq, CInt(gs_dtie(r)))
                End If

                mv1(r) = gs_mean(r)
                mv2(r) = gs_mean(r1)
                nv1(r) = gs_no(r)
                nv2(r) = gs_no(r1)
                If gs_signif = 1 Then
                    p(r) = i
                Else
                    p(r) = 2 * i
                End If
            Next r
            '++ V1.4
            g_resgridcaption = "Wilcoxon 順位和検定結果"
            g_resgridrow = w : g_resgridcol = 3
            ' ReDim takes upper bounds, so the grid has rows 0 to w and columns 0 to 3. Row 0
            ' holds the headers and row r + 1 holds pair r.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = gs_pvarname(0) & "別"
            g_resgriddata(0, 1) = gs_catname1(0) & ">" & "順位平均"
            g_resgriddata(0, 2) = gs_catname1(1) & ">" & "順位平均"
            If gs_signif = 1 Then g_resgriddata(0, 3) = "片側確率" Else g_resgriddata(0, 3) = "両側確率"

            For r = 0 To w - 1
                ' The row label is read from column 0 of g_grid on the current page, at the row
                ' given by gs_vardata(r + 1).
                g_resgriddata(r + 1, 0) = g_grid(g_currentpage, 0, gs_vardata(r + 1))
                ' Rank sums are divided by counts here to show rank means, rounded to two
                ' decimals.
                g_resgriddata(r + 1, 1) = Format(mv1(r) / nv1(r), "0.00")
                g_resgriddata(r + 1, 2) = Format(mv2(r) / nv2(r), "0.00")
                g_resgriddata(r + 1, 3) = Format(p(r), "0.0000")
            Next r

            If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 3, g_resgridrow, g_resgridcol, "0.0000")
            '--
        End If

        Exit Sub
ErrHandler:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
    End Sub

    Private Sub frmSt_Q5_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Places the form 25 units from the top and 25 units in from the right edge of the MDI
        ' window.
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        ' gs_missing is reset to 0 each time this form loads.
        gs_missing = 0
    End Sub

    Private Sub frmSt_Q5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' Clicking the form surface gives the form focus.
        Me.Focus()
    End Sub

    Private Sub frmSt_Q5_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the global reference once the form closes, so g_frmSt_Q5 no longer points at the
        ' closed form.
        g_frmSt_Q5 = Nothing
    End Sub

End Class
