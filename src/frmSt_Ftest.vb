' Runs an F test for equal variances between two groups, or between several pairs of groups, from
' a dialog form. Data come from the sheet, from grouped data, or from counts and variances (or
' standard deviations) typed into the form, and the option buttons enable or disable those text
' boxes. The test handler fills the shared arrays gs_no, gs_var and gs_varname, forms a
' larger-over-smaller variance ratio, gets a probability from pf_dist and writes a text report or
' a results grid. Failures jump to a handler that shows g_message, so each step sets that text
' before jumping.
Option Compare Text

Friend Class frmSt_Ftest

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click

        txtNo1.Text = ""
        txtNo2.Text = ""
        txtVar1.Text = ""
        txtVar2.Text = ""
        txtStdev1.Text = ""
        txtStdev2.Text = ""

    End Sub

    ''' <summary>
    ''' Loads the selected data and shows summary statistics, using load option 0 for the sheet and
    ''' 3 for grouped data. If too few variables are selected, the shared selection is first
    ''' replaced by defaults. For example, from the sheet with one variable picked, gs_pvardata
    ''' becomes {1, 2} and gs_pvarnumber becomes 2.
    ''' </summary>
    Public Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click


        Dim r As Integer ' 戻り値
        Dim loadoption As Integer

        On Error GoTo PrimaryErrHandler
        ' Set before any step runs so that a jump to the handler always has a message to show.
        g_message = "処理できません。"

        'データの設定によって設定
        If optData1.Checked = True Then 'シートから
            If gs_pvarnumber < 2 Then
                ReDim gs_pvardata(1)
                gs_pvarnumber = 2
                gs_pvardata(0) = 1
                gs_pvardata(1) = 2
            End If
            loadoption = 0

        ElseIf optData2.Checked = True Then '群別から
            If gs_pvarnumber < 1 Then
                ReDim gs_pvardata(0)
                gs_pvarnumber = 1
                gs_pvardata(0) = 1
            End If
            loadoption = 3
        End If

        'データの取り込み
        r = stat_makedata(loadoption)
        ' Each stage is checked for a result of 1, and the chain stops at the first failing stage,
        ' skipping the later ones.
        If r = 1 Then
            GoTo PrimaryErrHandler
        Else
            'データの集計
            r = stat_primary()
            If r = 1 Then
                GoTo PrimaryErrHandler
            End If
            '集計結果の表示
            r = stat_dispprim((loadoption))
            If r = 1 Then
                GoTo PrimaryErrHandler
            End If
        End If
        Exit Sub

PrimaryErrHandler:

        MsgBox(g_message, MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "CAnalysis")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Stores a newly created settings form in the shared g_frmSt_Set reference, replacing any
    ''' earlier reference.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click

        'UPGRADE_WARNING: frmSt_Set のオブジェクトが作成されました Help: 新しい動作を表示する をクリックしてください。
        g_frmSt_Set = New frmSt_Set

    End Sub

    ''' <summary>
    ''' Works in three stages: fill the shared counts, variances and names from the chosen source,
    ''' compute each F ratio with the larger variance on top, then report. Exactly two variables
    ''' give a text report. An even number above two gives a grid, with group i paired with group i
    ''' + l.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click


        Dim r As Double
        Dim i, j As Integer
        Dim f As Short
        Dim ndf1, ndf2 As Integer
        Dim calT As Double
        Dim l As Integer
        Dim p_f(), p_P() As Double
        Dim m1(), m2() As Integer
        ' 戻り値
        Dim s As String
        On Error GoTo TestErrHandler

        g_message = "処理できません。"

        ' The sheet path needs at least two selected variables and loads with option 0.
        If optData1.Checked = True Then 'シートから
            f = 0
            If gs_pvarnumber < 2 Then 'データ数が少なければ
                g_message = "変数を２つ以上選んで下さい。"
                GoTo TestErrHandler
            Else '集計
                ' f is passed through j and read back, so any change the call makes to its
                ' argument reaches f.
                j = f
                i = stat_makedata(j)
                f = j
            End If

            If i = 1 Then
                GoTo TestErrHandler
            End If

            ' Any result of 1 or more from stat_mean aborts the test.
            i = stat_mean()
            If i >= 1 Then
                GoTo TestErrHandler
            End If

        ElseIf optData2.Checked = True Then '群別から
            f = 3   '群別に取り込み
            ' Grouped data needs exactly two selected variables, unlike the sheet path, which
            ' accepts two or more.
            If gs_pvarnumber <> 2 Then '選択された変数が２つでない場合
                g_message = "変数を２つ選んで下さい。"
                GoTo TestErrHandler
            Else
                '群別データの取り込み
                j = f
                i = stat_makedata(j)
                f = j
                ' The load result is copied to l because this branch tests l rather than i.
                l = i
            End If

            If l = 1 Then
                GoTo TestErrHandler
            End If

            l = stat_mean()
            If l >= 1 Then
                GoTo TestErrHandler
            End If
        Else '集計から

            ' In the manual entry path, both counts are required. A variance box may be left empty
            ' if the matching standard deviation box is filled.
            If txtNo1.Text = "" Or txtNo2.Text = "" Then
                g_message = "データ数を入力して下さい。"
                GoTo TestErrHandler
            End If

            ' Rebuilds the shared arrays for exactly two groups, so the later gs_varnumber = 2
            ' branch produces the text report.
            ReDim gs_vardata(1)
            ReDim gs_varname(1)
            gs_varnumber = 2
            gs_vardata(0) = 1
            gs_vardata(1) = 2
            gs_varname(0) = "群１"
            gs_varname(1) = "群２"

            ReDim gs_no(1)
            ReDim gs_mean(1)
            ReDim gs_var(1)

            ' Counts must be above 1, so that n - 1 is positive, and no more than 10,000,000.
            If Val(txtNo1.Text) <= 1 Or Val(txtNo1.Text) > 10000000 Then GoTo ParaErrHandler

            If Val(txtNo2.Text) <= 1 Or Val(txtNo2.Text) > 10000000 Then GoTo ParaErrHandler

            ' Negative values are rejected. An empty box gives Val = 0 and passes this check.
            If Val(txtVar1.Text) < 0 Or Val(txtStdev1.Text) < 0 Then GoTo ParaErrHandler
            If Val(txtVar2.Text) < 0 Or Val(txtStdev2.Text) < 0 Then GoTo ParaErrHandler

            gs_no(0) = CInt(Val(txtNo1.Text))
            gs_no(1) = CInt(Val(txtNo2.Text))
            ' A typed variance takes precedence. Otherwise the standard deviation is squared, e.g.
            ' 3 gives a variance of 9, and with neither box filled the entry is invalid.
            If txtVar1.Text <> "" Then
                gs_var(0) = Val(txtVar1.Text)
            ElseIf txtStdev1.Text <> "" Then
                gs_var(0) = Val(txtStdev1.Text) ^ 2
            Else
                GoTo ParaErrHandler
            End If
            If txtVar2.Text <> "" Then
                gs_var(1) = Val(txtVar2.Text)
            ElseIf txtStdev2.Text <> "" Then
                gs_var(1) = Val(txtStdev2.Text) ^ 2
            Else
                GoTo ParaErrHandler
            End If
            gs_varname(0) = "群1"
            gs_varname(1) = "群2"

        End If
        '==============================================================================

        If gs_varnumber = 2 Then

            ' Degrees of freedom are the count minus one, e.g. counts 10 and 15 give 9 and 14.
            ndf1 = gs_no(0) - 1     '自由度の計算
            ndf2 = gs_no(1) - 1     '自由度の計算

            ' The larger variance is always the numerator, so calT is at least 1, and the degrees
            ' of freedom go to pf_dist in the same order. For variances 8 and 2, calT = 4 with
            ' (ndf1, ndf2). For 2 and 8, calT = 4 with (ndf2, ndf1).
            If gs_var(0) >= gs_var(1) Then
                calT = gs_var(0) / gs_var(1)        '統計値の計算
                'UPGRADE_WARNING: pf_dist の新しい戻り値を解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                r = pf_dist(ndf1, ndf2, calT) 'ｐ値の計算
            Else
                calT = gs_var(1) / gs_var(0)        '統計値の計算
                'UPGRADE_WARNING: pf_dist の新しい戻り値を解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                r = pf_dist(ndf2, ndf1, calT) 'ｐ値の計算
            End If

            '==================================
            '２群間のＦ検定結果の出力
            '==================================
            s = "２群間のＦ検定結果"
            resprint(s)

            s = ""
            resprint(s)

            s = "分類名１　" & gs_varname(0)
            resprint(s)
            s = "分類名２　" & gs_varname(1)
            resprint(s)

            s = "データ数１　" & Format(gs_no(0), "")
            resprint(s)
            s = "データ数２　" & Format(gs_no(1), "")
            resprint(s)

            s = "不偏分散１　" & Format(gs_var(0), g_dec)
            resprint(s)
            s = "不偏分散２　" & Format(gs_var(1), g_dec)
            resprint(s)

            ' The report follows the same ordering as the ratio, so the first degree of freedom
            ' printed always belongs to the numerator.
            If gs_var(0) >= gs_var(1) Then
                s = "自由度１　　" & Format(ndf1, "")
                resprint(s)
                s = "自由度２　　" & Format(ndf2, "")
                resprint(s)
                s = "F統計値 = 分散１/分散２ " & Format(calT, "0.0000")
                resprint(s)

            Else
                s = "自由度１　　" & Format(ndf2, "")
                resprint(s)
                s = "自由度２　　" & Format(ndf1, "")
                resprint(s)
                s = "F統計値 = 分散２/分散１ " & Format(calT, "0.0000")
                resprint(s)

            End If


            ' A gs_signif of 0 or 1 reports pf_dist's result as one-sided. Any other value doubles
            ' it into a two-sided probability, e.g. 0.03 becomes 0.06.
            If gs_signif = 1 Or gs_signif = 0 Then
                s = "片側確率Ｐ　" & Format(r, "0.0000")
                resprint(s)
            Else
                r = 2 * r
                s = "両側確率Ｐ　" & Format(r, "0.0000")
                resprint(s)
            End If

            s = "有意水準α　" & Format(gs_sigvalue)
            resprint(s)

            ' The comparison uses r after any doubling. P below α reports unequal variances, and
            ' otherwise equal variances are assumed.
            If r < gs_sigvalue Then
                s = "Ｐ＜αより、２群の分散間に差があるといえる。" & "（" & "等分散性なし" & "）"
                resprint(s)
            Else
                s = "Ｐ≧αより、２群の分散間に差があるといえない。" & "（" & "等分散性ありとみなす" & "）"
                resprint(s)
            End If

            g_restextcaption = "Ｆ検定"
            ' Any previous result text form is disposed before a new one is created, so
            ' g_frmResultText holds only the latest.
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            'UPGRADE_WARNING: frmResultText のオブジェクトが作成されました Help: 新しい動作を表示する をクリックしてください。
            g_frmResultText = New frmResultText

        Else

            ' In the grid path, the selected variables must split into two equal halves, and group
            ' i is paired with group l + i. For 6 variables, l = 3 and the pairs are (0,3), (1,4)
            ' and (2,5).
            If gs_varnumber Mod 2 <> 0 Then
                g_message = "群の数が違います。"
                GoTo TestErrHandler
            End If
            l = CInt(gs_varnumber / 2)

            ReDim m1(l - 1)
            ReDim m2(l - 1)
            ReDim p_f(l - 1)
            ReDim p_P(l - 1)

            For i = 0 To l - 1
                j = l + i
                ndf1 = gs_no(i) - 1     '自由度の計算
                ndf2 = gs_no(j) - 1     '自由度の計算

                If gs_var(i) >= gs_var(j) Then
                    calT = gs_var(i) / gs_var(j)      '統計値の計算
                    'UPGRADE_WARNING: pf_dist の新しい戻り値を解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                    r = pf_dist(ndf1, ndf2, calT) 'ｐ値の計算
                    ' m1 and m2 keep each pair's degrees of freedom in numerator, denominator
                    ' order, matching its ratio.
                    m1(i) = ndf1
                    m2(i) = ndf2

                Else
                    calT = gs_var(j) / gs_var(i)        '統計値の計算
                    'UPGRADE_WARNING: pf_dist の新しい戻り値を解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                    r = pf_dist(ndf2, ndf1, calT) 'ｐ値の計算
                    m1(i) = ndf2
                    m2(i) = ndf1
                End If
                'Ｆ値とｐ値を配列に代入
                p_f(i) = calT
                ' Applies the same one-sided or two-sided rule as the text report, pair by pair.
                If gs_signif = 1 Or gs_signif = 0 Then
                    p_P(i) = r
                Else
                    p_P(i) = 2 * r
                End If
            Next
            'Ｆ値とｐ値を表に表示
            g_resgridcaption = "Ｆ検定結果" & "（" & g_grid(g_currentpage, 0, gs_vardata(0)) & "別）"

            ' The grid has a header row plus one row per pair, and a label column plus four value
            ' columns. ReDim with these bounds gives indexes 0..l and 0..4.
            g_resgridrow = l
            g_resgridcol = 4
            'UPGRADE_WARNING: 配列下限は 0 に設定されました。 Option Base 1 をクリアしてください。 NuevoPro UpgradeWarnings でオプションを選択してください。
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "自由度１"
            g_resgriddata(0, 2) = "自由度２"
            g_resgriddata(0, 3) = "Ｆ値"
            If gs_signif = 1 Or gs_signif = 0 Then
                g_resgriddata(0, 4) = "片側確率"
            Else
                g_resgriddata(0, 4) = "両側確率"
            End If

            For i = 0 To l - 1
                ' Each row label is read from g_grid in the same way as the caption, using the
                ' (i+1)-th selected variable.
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, 0, gs_vardata(i + 1))
                g_resgriddata(i + 1, 1) = Format(m1(i))
                g_resgriddata(i + 1, 2) = Format(m2(i))
                g_resgriddata(i + 1, 3) = p_f(i)
                g_resgriddata(i + 1, 4) = p_P(i)

            Next
            ' Any previous grid form is disposed before a new one is created, so g_frmResultGrid
            ' holds only the latest.
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            'UPGRADE_WARNING: frmResultGrid のオブジェクトが作成されました Help: 新しい動作を表示する をクリックしてください。
            g_frmResultGrid = New frmResultGrid
            ' Passes the grid size set above and the format string "0.0000" to the new grid form
            ' through set_format.
            g_frmResultGrid.set_format(1, 3, g_resgridrow, g_resgridcol, "0.0000")
        End If


        Exit Sub

' Parameter errors show a fixed message instead of g_message.
ParaErrHandler:
        '**** エラーメッセージ5
        MsgBox("データの設定に誤りがあります。", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "CAnalysis")
        Exit Sub

TestErrHandler:

        MsgBox(g_message, MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "CAnalysis")

    End Sub


    ''' <summary>
    ''' Places the form 25 units below the top and 25 units in from the right edge of the MDI
    ''' parent. It starts with the manual-entry controls and Clear disabled and the summary button
    ''' enabled, the same state the sheet and grouped options set.
    ''' </summary>
    Private Sub frmSt_Ftest_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25


        lblNo.Enabled = False
        lblVar.Enabled = False
        lblGroup1.Enabled = False
        lblGroup2.Enabled = False
        txtNo1.Enabled = False
        txtNo2.Enabled = False
        txtVar1.Enabled = False
        txtVar2.Enabled = False
        txtStdev1.Enabled = False
        txtStdev2.Enabled = False
        cmdClear.Enabled = False
        cmdPrimary.Enabled = True
    End Sub

    ''' <summary>
    ''' The sheet source disables the count, variance and standard deviation boxes and Clear, and
    ''' enables the summary button. optData2 sets the same state.
    ''' </summary>
    Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged

        lblNo.Enabled = False
        lblVar.Enabled = False
        lblGroup1.Enabled = False
        txtNo1.Enabled = False
        txtVar1.Enabled = False

        lblGroup2.Enabled = False
        txtNo2.Enabled = False
        txtVar2.Enabled = False

        txtStdev1.Enabled = False
        txtStdev2.Enabled = False
        cmdClear.Enabled = False
        cmdPrimary.Enabled = True

    End Sub

    Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged

        lblNo.Enabled = False
        lblVar.Enabled = False
        lblGroup1.Enabled = False
        txtNo1.Enabled = False
        txtVar1.Enabled = False

        lblGroup2.Enabled = False
        txtNo2.Enabled = False
        txtVar2.Enabled = False

        txtStdev1.Enabled = False
        txtStdev2.Enabled = False
        cmdClear.Enabled = False
        cmdPrimary.Enabled = True

    End Sub

    ''' <summary>
    ''' Manual entry enables the count, variance and standard deviation boxes and Clear, and
    ''' disables the summary button.
    ''' </summary>
    Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged

        lblNo.Enabled = True
        lblVar.Enabled = True
        lblGroup1.Enabled = True
        txtNo1.Enabled = True
        txtVar1.Enabled = True

        lblGroup2.Enabled = True
        txtNo2.Enabled = True
        txtVar2.Enabled = True

        txtStdev1.Enabled = True
        txtStdev2.Enabled = True
        cmdClear.Enabled = True
        cmdPrimary.Enabled = False

    End Sub


    Private Sub frmSt_Ftest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Clears the shared g_frmSt_Ftest reference once the form closes, so it no longer points at
    ''' the closed form.
    ''' </summary>
    Private Sub frmSt_Ftest_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        'UPGRADE_NOTE: オブジェクト g_frmSt_Ftest をクリーンアップします。
        g_frmSt_Ftest = Nothing
    End Sub
End Class
