' Runs a Welch two-sample t-test from one of three sources: rows split into groups by the first
' column (optData1), two chosen variables holding each group's values (optData2), or counts, means
' and variances typed into the form (optData3). cmdTest fills the shared Stat arrays gs_no,
' gs_mean and gs_var, through stat_makedata and stat_mean or from the text boxes, and then works
' on those arrays alone. With two variables the result is written as text through resprint. With
' more variables, the first half are paired with the second half and the results go to a grid.
' cmdPrimary instead shows descriptive statistics through stat_makedata, stat_primary and
' stat_dispprim.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmSt_Q4
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Clears only the typed summary boxes, and this button is enabled only while optData3 is
    ''' selected.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        txtNo1.Text = ""
        txtNo2.Text = ""
        txtMean1.Text = ""
        txtMean2.Text = ""
        txtVar1.Text = ""
        txtVar2.Text = ""
        txtStdev1.Text = ""
        txtStdev2.Text = ""
    End Sub

    ''' <summary>
    ''' Each stat_ call signals failure by returning 1; the mode passed to stat_makedata is 0 for
    ''' grouping by the first column and 3 for data already split into groups.
    ''' </summary>
    Public Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click
        On Error GoTo PROC_ERR

        ' The generic message is set first, so a runtime error caught by On Error, or a failing
        ' stat_ step, shows it unless a check below replaced it.
        Main.g_message = "処理できません。"

        Dim i_select As Integer

        If optData1.Checked = True Then 'XXXXXXXXXXX 先頭列で群分け XXXXXXXXXXXXXX

            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo PROC_ERR
            End If

            i_select = 0

        ElseIf optData2.Checked = True Then 'XXXXXXXXX 群別データから XXXXXXXXXXXXX


            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo PROC_ERR
            End If

            i_select = 3
        End If

        Dim iret As Integer = stat_makedata(i_select)

        ' A failure here leaves without any message box of its own, unlike the later steps and
        ' unlike cmdTest.
        If iret = 1 Then
            Exit Sub
        End If

        iret = stat_primary()

        If iret = 1 Then
            GoTo PROC_ERR
        End If

        iret = stat_dispprim(i_select)

        If iret = 1 Then
            GoTo PROC_ERR
        End If

        Exit Sub

PROC_ERR:
        MsgBox(Main.g_message)
        Exit Sub
    End Sub

    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        ' The new settings form is stored in Main.g_frmSt_Set; nothing here calls Show on it.
        Main.g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click

        Dim i_def As Integer
        Dim iret, i_grp1, i_grp2 As Integer

        Dim d_var, d_vac, d_vad As Double
        Dim i_vef As Integer

        Dim d_t As Double
        Dim d_p As Double
        Dim d_a, d_b As Double

        On Error GoTo PROC_ERR

        Main.g_message = "処理できません。"

        If optData1.Checked = True Then

            i_def = 0

            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo PROC_ERR
            End If

            iret = stat_makedata(i_def)

            If iret = 1 Then
                GoTo PROC_ERR
            End If

            ' The group count is read after stat_makedata has run, and only exactly two groups are
            ' allowed through.
            If gs_category > 2 Then
                g_message = "群が３群以上になっています。"
                GoTo PROC_ERR
            End If

            If gs_category = 1 Then
                g_message = "群が１群だけです。"
                GoTo PROC_ERR
            End If

            iret = stat_mean()

            If iret = 1 Then
                GoTo PROC_ERR
            End If
        ElseIf optData2.Checked = True Then

            i_def = 3

            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo PROC_ERR
            End If

            iret = stat_makedata(i_def)

            If iret = 1 Then
                GoTo PROC_ERR
            End If

            iret = stat_mean()

            If iret = 1 Then
                GoTo PROC_ERR
            End If
        Else
            ' With typed figures, the same shared arrays are built by hand so the common test code
            ' below runs unchanged; gs_varnumber = 2 sends it to the text-output path.
            ReDim gs_vardata(1)
            ReDim gs_varname(1)
            gs_varnumber = 2
            gs_vardata(0) = 1
            gs_vardata(1) = 2
            gs_varname(0) = "群1"
            gs_varname(1) = "群2"
            ReDim gs_cat(0)
            gs_cat(0) = 2
            ReDim gs_catname1(1)
            ReDim gs_no(1)
            ReDim gs_mean(1)
            ReDim gs_var(1)


            ' Val gives 0 for blank or non-numeric text, so a missing count fails here. Each count
            ' must be at least 2 because the degrees-of-freedom formula divides by n - 1.
            If Val(txtNo1.Text) <= 1 Or Val(txtNo1.Text) > 10000000 Then
                GoTo PROC_ERR3
            End If

            If Val(txtNo2.Text) <= 1 Or Val(txtNo2.Text) > 10000000 Then
                GoTo PROC_ERR3
            End If

            ' Only negative values are rejected; a blank variance or SD passes as 0.
            If Val(txtVar1.Text) < 0 Or Val(txtStdev1.Text) < 0 Then
                GoTo PROC_ERR3
            End If

            If Val(txtVar2.Text) < 0 Or Val(txtStdev2.Text) < 0 Then
                GoTo PROC_ERR3
            End If


            gs_no(0) = Val(txtNo1.Text)
            gs_no(1) = Val(txtNo2.Text)

            gs_mean(0) = Val(txtMean1.Text)
            gs_mean(1) = Val(txtMean2.Text)

            ' A typed variance wins over a typed SD, and an SD of 3 becomes a variance of 9. If
            ' both boxes are blank, the entry keeps the 0 left by ReDim.
            If txtVar1.Text <> "" Then
                gs_var(0) = Val(txtVar1.Text)
            Else
                If txtStdev1.Text <> "" Then
                    gs_var(0) = Val(txtStdev1.Text) ^ 2
                End If
            End If

            If txtVar2.Text <> "" Then
                gs_var(1) = Val(txtVar2.Text)
            Else
                If txtStdev2.Text <> "" Then
                    gs_var(1) = Val(txtStdev2.Text) ^ 2
                End If
            End If

        End If

        ' Welch statistics: d_var is the squared standard error of the difference, d_vac is group
        ' 1's share of it, and d_vad is the approximate degrees of freedom. For n1 = 10, var1 = 4,
        ' n2 = 20 and var2 = 9: d_var = 0.4 + 0.45 = 0.85, c ≈ 0.4706, d ≈ 25.41 and df = 25. A
        ' mean difference of 2 gives t ≈ 2 / 0.922 ≈ 2.169.
        If gs_varnumber = 2 Then  '---- 群２ケースの検定

            d_var = gs_var(0) / gs_no(0) + gs_var(1) / gs_no(1)
            d_vac = gs_var(0) / gs_no(0) / d_var
            d_vad = 1 / (d_vac ^ 2 / (gs_no(0) - 1) + (1 - d_vac) ^ 2 / (gs_no(1) - 1))
            ' Int rounds down, so a fractional df such as 25.41 becomes 25.
            i_vef = Int(d_vad)
            d_t = (gs_mean(0) - gs_mean(1)) / (d_var) ^ 0.5
            ' The probability is taken at |t| and is treated as one-sided; it is doubled further
            ' down when a two-sided test is set.
            d_p = pt_dist(i_vef, Math.Abs(d_t))
            ' Both bounds are the mean difference plus the standard error times vt_dist at 0.975
            ' and at 0.025 with the truncated df, and d_a is printed first.
            d_a = (gs_mean(0) - gs_mean(1)) + (d_var) ^ 0.5 * vt_dist(i_vef, 0.975)
            d_b = (gs_mean(0) - gs_mean(1)) + (d_var) ^ 0.5 * vt_dist(i_vef, 0.025)

            resprint("Welch のｔ検定結果")
            resprint("")

            ' Variable names are printed only for sheet data; with typed figures they would be the
            ' placeholders set above.
            If optData3.Checked = False Then
                resprint("変数名１　" & gs_varname(0))
                resprint("変数名２　" & gs_varname(1))
            End If

            resprint("データ数１　" & Format(gs_no(0), ""))
            resprint("データ数２　" & Format(gs_no(1), ""))
            resprint("平均値１　　" & Format(gs_mean(0), g_dec))
            resprint("平均値２　　" & Format(gs_mean(1), g_dec))
            resprint("不偏分散１　" & Format(gs_var(0), g_dec))
            resprint("不偏分散２　" & Format(gs_var(1), g_dec))
            resprint("ｃ　　　　　" & Format(d_vac, "0.000"))
            resprint("ｄ　　　　　" & Format(d_vad, "0.000"))
            resprint("自由度　　　" & Format(i_vef, ""))
            resprint("ｔ統計値　　" & Format(d_t, g_dec))

            ' gs_signif = 1 selects a one-sided test, and any other value doubles d_p in place, so
            ' the comparison with alpha uses the doubled value.
            If gs_signif = 1 Then
                resprint("片側確率Ｐ　" & Format(d_p, g_dec))
            Else
                d_p = d_p * 2
                resprint("両側確率Ｐ　" & Format(d_p, g_dec))
            End If

            resprint("有意水準α　" & Format(gs_sigvalue, ""))
            If d_p < gs_sigvalue Then
                resprint("Ｐ＜αより、２群の平均値間に差があるといえる。")
            Else
                resprint("Ｐ≧αより、２群の平均値間に差があるといえない。")
            End If
            resprint("")
            resprint("群１-群２の差の95%信頼区間")
            resprint("　" & Format(d_a, g_dec) & " <= 差 <= " & Format(d_b, g_dec))

            g_restextcaption = "Welch のｔ検定"

            ' Any earlier text result window is disposed, so g_frmResultText holds one window at a
            ' time.
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText

        Else

            Dim i_vef2() As Integer
            Dim d_t2() As Double
            Dim d_p2() As Double
            Dim i_group As Integer
            Dim iImore As Integer

            ' Each variable in the first half is paired with the one i_group places later, so six
            ' variables give i_group = 3 and the pairs (0,3), (1,4) and (2,5).
            i_group = gs_varnumber / 2

            iImore = i_group - 1

            ReDim i_vef2(iImore)
            ReDim d_t2(iImore)
            ReDim d_p2(iImore)

            For i_grp1 = 0 To iImore

                i_grp2 = i_group + i_grp1

                ' Same Welch formulas as the two-variable case, applied to each pair in turn.
                d_var = gs_var(i_grp1) / gs_no(i_grp1) + gs_var(i_grp2) / gs_no(i_grp2)
                d_vac = gs_var(i_grp1) / gs_no(i_grp1) / d_var
                d_vad = 1 / (d_vac ^ 2 / (gs_no(i_grp1) - 1) + (1 - d_vac) ^ 2 / (gs_no(i_grp2) - 1))
                i_vef = Int(d_vad)

                d_t = (gs_mean(i_grp1) - gs_mean(i_grp2)) / (d_var) ^ 0.5
                d_p = pt_dist(i_vef, Math.Abs(d_t))

                i_vef2(i_grp1) = i_vef
                d_t2(i_grp1) = d_t

                If gs_signif = 1 Then
                    d_p2(i_grp1) = d_p
                Else
                    d_p2(i_grp1) = d_p * 2
                End If
            Next i_grp1

            g_resgridcaption = "Welch のｔ検定結果"
            g_resgridrow = i_group
            g_resgridcol = 3
            ' Row 0 holds the headers, and row k holds pair k - 1; the four columns are label, df,
            ' t and probability.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = gs_pvarname(0) & "別"
            g_resgriddata(0, 1) = "自由度"
            g_resgriddata(0, 2) = "ｔ値"

            If gs_signif = 1 Then
                g_resgriddata(0, 3) = "片側確率"
            Else
                g_resgriddata(0, 3) = "両側確率"
            End If

            For i_grp1 = 0 To iImore
                ' Each row label is read from column 0 of g_grid on the current page, at the row
                ' given by gs_vardata(i_grp1 + 1).
                g_resgriddata(i_grp1 + 1, 0) = g_grid(g_currentpage, 0, gs_vardata(i_grp1 + 1))
                g_resgriddata(i_grp1 + 1, 1) = Format(i_vef2(i_grp1), "")
                g_resgriddata(i_grp1 + 1, 2) = Format(d_t2(i_grp1), "0.0000")
                g_resgriddata(i_grp1 + 1, 3) = Format(d_p2(i_grp1), "0.0000")
            Next i_grp1

            ' The old grid window is disposed before the new one is made.
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.0000")

        End If

        Exit Sub

' PROC_ERR3 is reached only from the range checks on typed figures. PROC_ERR shows g_message,
' which is the generic text unless a check replaced it.
PROC_ERR3:
        MsgBox("設定データに誤りがあります。", MsgBoxStyle.Exclamation)
        Exit Sub


PROC_ERR:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Puts the form 25 pixels from the top and right edges of the MDI analysis window. It starts
    ''' with the typed-entry controls disabled, which matches the sheet-data options, and sets
    ''' gs_missing to 0.
    ''' </summary>
    Private Sub frmSt_Q4_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25
        lblNo.Enabled = False
        lblMean.Enabled = False
        lblVar.Enabled = False
        cmdClear.Enabled = False
        lblGroup1.Enabled = False
        lblGroup2.Enabled = False
        txtNo1.Enabled = False
        txtNo2.Enabled = False
        txtMean1.Enabled = False
        txtMean2.Enabled = False
        txtVar1.Enabled = False
        txtVar2.Enabled = False
        txtStdev1.Enabled = False
        txtStdev2.Enabled = False
        cmdPrimary.Enabled = True

        Stat.gs_missing = 0
    End Sub

    ''' <summary>
    ''' Same control state as optData2: typed entry is off and descriptive statistics are available.
    ''' </summary>
    Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged

        lblNo.Enabled = False
        lblMean.Enabled = False
        lblVar.Enabled = False
        cmdClear.Enabled = False
        lblGroup1.Enabled = False
        lblGroup2.Enabled = False
        txtNo1.Enabled = False
        txtNo2.Enabled = False
        txtMean1.Enabled = False
        txtMean2.Enabled = False
        txtVar1.Enabled = False
        txtVar2.Enabled = False
        txtStdev1.Enabled = False
        txtStdev2.Enabled = False
        cmdPrimary.Enabled = True

    End Sub

    Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged

        lblNo.Enabled = False
        lblMean.Enabled = False
        lblVar.Enabled = False
        cmdClear.Enabled = False
        lblGroup1.Enabled = False
        lblGroup2.Enabled = False
        txtNo1.Enabled = False
        txtNo2.Enabled = False
        txtMean1.Enabled = False
        txtMean2.Enabled = False
        txtVar1.Enabled = False
        txtVar2.Enabled = False
        txtStdev1.Enabled = False
        txtStdev2.Enabled = False
        cmdPrimary.Enabled = True

    End Sub

    ''' <summary>
    ''' The handler does not test Checked, so it enables the entry controls whenever the option's
    ''' state changes. cmdPrimary is turned off because descriptive statistics run only from sheet
    ''' data.
    ''' </summary>
    Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged
        lblNo.Enabled = True
        lblMean.Enabled = True
        lblVar.Enabled = True
        cmdClear.Enabled = True
        lblGroup1.Enabled = True
        lblGroup2.Enabled = True
        txtNo1.Enabled = True
        txtNo2.Enabled = True
        txtMean1.Enabled = True
        txtMean2.Enabled = True
        txtVar1.Enabled = True
        txtVar2.Enabled = True
        txtStdev1.Enabled = True
        txtStdev2.Enabled = True
        cmdPrimary.Enabled = False

    End Sub

    ''' <summary>
    ''' A click on the form body moves focus to the form.
    ''' </summary>
    Private Sub frmSt_Q4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        Me.Focus()

    End Sub

    ''' <summary>
    ''' Clearing the global reference lets other code see that this form is no longer open.
    ''' </summary>
    Private Sub frmSt_Q4_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Main.g_frmSt_Q4 = Nothing
    End Sub

End Class
