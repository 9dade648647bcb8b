' Runs a one-sample t-test of a mean against a value typed into txtPop, and for sheet data it can
' also show primary statistics first. The data come from one of three sources: optData1 uses
' grouped sheet data (gropdata 0), optData2 uses the selected variables (gropdata 3), and optData3
' uses a count, mean and variance or standard deviation typed into the form (gropdata -1). The
' shared gs_ arrays hold one entry per variable and carry the results from the stat_ routines to
' the t computation. Each result line is passed to resprint, and a new frmResultText window is
' then created.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmSt_Q1
    Inherits System.Windows.Forms.Form

    Public Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click
        Dim gropdata As Integer
        Dim vardata As Integer

        ' Any runtime error jumps to errflag and shows whatever g_message holds, so it is reset to
        ' the generic message first.
        On Error GoTo errflag
        g_message = "処理できません。"

        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo errflag
            End If

            gropdata = 0
        Else
            If optData2.Checked = True Then
                ' A page with a single column needs no selection, so column 1 is forced as the
                ' only selected variable.
                If g_colnumber(g_currentpage) = 1 Then
                    ReDim Preserve gs_pvardata(0)
                    gs_pvarnumber = 1
                    gs_pvardata(0) = 1
                Else
                    If gs_pvarnumber < 1 Then
                        g_message = "変数を選んで下さい。"
                        GoTo errflag
                    End If
                End If

                gropdata = 3
            Else
                ' The manual-entry option has no primary statistics, so the button does nothing;
                ' the form disables it in that mode anyway.
                Return
            End If
        End If

        ' Each stat_ step returns 1 on failure and the chain stops there, so stat_primary only
        ' runs after stat_makedata succeeds.
        vardata = stat_makedata(gropdata)
        If vardata = 1 Then GoTo errflag

        vardata = stat_primary()
        If vardata = 1 Then GoTo errflag

        vardata = stat_dispprim(gropdata)
        If vardata = 1 Then GoTo errflag

        Exit Sub

errflag:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Opens the settings form and keeps its reference in the global variable.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        Dim data As Integer
        Dim Mean As Double
        Dim gropdata As Integer
        On Error GoTo errflag
        g_message = "処理できません。"


        ' Val would turn an empty box into 0 without complaint, so a missing specified value is
        ' rejected here instead.
        If txtPop.Text = "" Then
            MsgBox("指定値を入力して下さい。", MsgBoxStyle.Exclamation)
            Return
        End If

        Mean = Val(txtPop.Text)

        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo errflag
            End If

            gropdata = 0
            data = stat_makedata(gropdata)
            If data = 1 Then GoTo errflag

            data = stat_mean()
            If data = 1 Then GoTo errflag
        Else
            If optData2.Checked = True Then
                If g_colnumber(g_currentpage) = 1 Then
                    ReDim Preserve gs_pvardata(0)
                    gs_pvarnumber = 1
                    gs_pvardata(0) = 1
                Else
                    If gs_pvarnumber < 1 Then
                        g_message = "変数を選んで下さい。"
                        GoTo errflag
                    End If
                End If

                gropdata = 3
                data = stat_makedata(gropdata)
                If data = 1 Then GoTo errflag

                data = stat_mean()
                If data = 1 Then GoTo errflag
            Else
                ' Manual mode builds one-element arrays directly, so gs_varnumber is 1 and the
                ' loops below run once.
                ReDim gs_vardata(0)
                ReDim gs_varname(0)
                gs_varnumber = 1
                gs_vardata(0) = 1
                gs_varname(0) = g_grid(g_currentpage, 0, 1)
                ReDim gs_no(0)
                ReDim gs_mean(0)
                ReDim gs_var(0)

                ' Val gives 0 for an empty box, so an empty count fails the n > 1 check, which
                ' keeps the degrees of freedom at least 1.
                If Val(txtNo.Text) <= 1 Or Val(txtNo.Text) > 10000000 Then GoTo errdata

                If Val(txtVar.Text) < 0 Or Val(txtStdev.Text) < 0 Then GoTo errdata

                gs_no(0) = Val(txtNo.Text)

                gs_mean(0) = Val(txtMean.Text)

                ' A typed variance takes precedence over the standard deviation, which is squared
                ' (stdev 2 gives variance 4). If both are empty, gs_var(0) keeps its ReDim value 0
                ' and the check below rejects it.
                If txtVar.Text <> "" Then
                	gs_var(0) = Val(txtVar.Text)
                Else If txtStdev.Text <> "" Then
                	gs_var(0) = (Val(txtStdev.Text) ^ 2)
                End If
                If gs_var(0) <= 0 Then GoTo errdata

                gropdata = -1
            End If
        End If

        Dim vartname As String
        Dim sreslt As String
        ' The arrays are sized from gs_varnumber as the chosen branch left it, one slot per
        ' variable.
        Dim degree(gs_varnumber - 1) As Integer
        Dim tstat(gs_varnumber - 1) As Double
        Dim tdist(gs_varnumber - 1) As Double
        Dim consup(gs_varnumber - 1) As Double
        Dim conslow(gs_varnumber - 1) As Double
        Dim vartvalue As Double

        For data = 0 To gs_varnumber - 1
            degree(data) = gs_no(data) - 1
            ' t is sqrt(n)·|mean − specified| / sqrt(variance), for example n 10, mean 5.5,
            ' specified 5, variance 1 gives 3.162·0.5/1 = 1.581 with 9 degrees of freedom. The
            ' absolute value keeps t non-negative.
            tstat(data) = (gs_no(data) ^ 0.5 * Math.Abs(gs_mean(data) - Mean)) / (gs_var(data) ^ 0.5)
            tdist(data) = pt_dist(degree(data), tstat(data))
            vartvalue = 0.975
            ' The first bound is (mean − specified) plus the standard error sqrt(var/n) times
            ' vt_dist at 0.975, and the second bound, below, uses 0.025.
            consup(data) = (gs_mean(data) - Mean) + ((gs_var(data) / gs_no(data)) ^ 0.5) * vt_dist(degree(data), vartvalue)
            vartvalue = 0.025
            conslow(data) = (gs_mean(data) - Mean) + ((gs_var(data) / gs_no(data)) ^ 0.5) * vt_dist(degree(data), vartvalue)
        Next 

        sreslt = "母平均のｔ検定結果"
        resprint(sreslt)

        For data = 0 To gs_varnumber - 1
            sreslt = ""
            resprint(sreslt)

            ' Grouped data prefix the variable name with the name of the first selected grouping
            ' column. Manual entry (gropdata -1) prints no name.
            If gropdata = 0 Then
                vartname = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(data)
                sreslt = "変数名　" & vartname
                resprint(sreslt)
            Else If gropdata = 3 Then
                sreslt = "変数名　" & gs_varname(data)
                resprint(sreslt)
            End If

            sreslt = "データ数　　　　" & Format(gs_no(data), "")
            resprint(sreslt)

            sreslt = "指定値　　　　　" & Format(Mean, "")
            resprint(sreslt)

            sreslt = "平均値　　　　　" & Format(gs_mean(data), g_dec)
            resprint(sreslt)

            sreslt = "平均値-指定値　 " & Format(gs_mean(data) - Mean, g_dec)
            resprint(sreslt)


            sreslt = "不偏分散　　　　" & Format(gs_var(data), g_dec)
            resprint(sreslt)

            sreslt = "自由度　　　　　" & Format(degree(data), "")
            resprint(sreslt)

            sreslt = "ｔ統計値　　　　" & Format(tstat(data), g_dec)
            resprint(sreslt)

            ' With gs_signif equal to 1 the pt_dist value is reported as one-sided, otherwise it
            ' is doubled and reported as two-sided. The doubled value is also the one compared
            ' with alpha below.
            If gs_signif = 1 Then
                sreslt = "片側確率Ｐ　　　" & Format(tdist(data), g_dec)
                resprint(sreslt)
            Else
                tdist(data) = 2 * tdist(data)

                sreslt = "両側確率Ｐ　　　" & Format(tdist(data), g_dec)
                resprint(sreslt)
            End If

            sreslt = "有意水準α　　　" & Format(gs_sigvalue, "")
            resprint(sreslt)

            ' The decision uses a strict P < α, so P equal to α counts as no difference.
            If tdist(data) < gs_sigvalue Then
                sreslt = "Ｐ＜αより、平均値と指定値間に差があるといえる。"
                resprint(sreslt)
            Else
                sreslt = "Ｐ≧αより、平均値と指定値間に差があるといえない。"
                resprint(sreslt)
            End If

            sreslt = ""
            resprint(sreslt)

            sreslt = "平均値-指定値の95%信頼区間"
            resprint(sreslt)

            sreslt = "　" & Format(consup(data), g_dec) & " <= 平均値-指定値 <= " _
                        & Format(conslow(data), g_dec)
            resprint(sreslt)
        Next 

        g_restextcaption = "母平均のｔ検定"

        ' Any earlier result window is disposed before the new one is created, so only one exists.
        ' The caption is assigned before construction.
        If Not IsNothing(g_frmResultText) = True Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        Exit Sub

errdata:
        MsgBox("設定データに誤りがあります。", MsgBoxStyle.Exclamation)
        Exit Sub

errflag:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub


    ''' <summary>
    ''' Places the form 25 units from the top and right-aligned inside the analysis window with a
    ''' 25-unit margin. It opens in sheet-data mode with the manual fields disabled.
    ''' </summary>
    Private Sub frmSt_Q1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = 25 * 1
        Me.Left = g_frmMDIAnalysis.Width - (Me.Width + 25)

        lblNo.Enabled = False
        lblMean.Enabled = False
        lblVar.Enabled = False
        txtNo.Enabled = False
        txtMean.Enabled = False
        txtVar.Enabled = False
        txtStdev.Enabled = False
        cmdPrimary.Enabled = True
    End Sub

    Private Sub optData1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optData1.CheckedChanged
        lblNo.Enabled = False
        lblMean.Enabled = False
        lblVar.Enabled = False
        txtNo.Enabled = False
        txtMean.Enabled = False
        txtVar.Enabled = False
        txtStdev.Enabled = False
        cmdPrimary.Enabled = True
    End Sub

    Private Sub optData2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optData2.CheckedChanged
        lblNo.Enabled = False
        lblMean.Enabled = False
        lblVar.Enabled = False
        txtNo.Enabled = False
        txtMean.Enabled = False
        txtVar.Enabled = False
        txtStdev.Enabled = False
        cmdPrimary.Enabled = True
    End Sub

    ''' <summary>
    ''' Manual entry enables the count, mean and variance fields and disables the primary-statistics
    ''' button, which has nothing to compute in this mode.
    ''' </summary>
    Private Sub optData3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optData3.CheckedChanged
        lblNo.Enabled = True
        lblMean.Enabled = True
        lblVar.Enabled = True
        txtNo.Enabled = True
        txtMean.Enabled = True
        txtVar.Enabled = True
        txtStdev.Enabled = True
        cmdPrimary.Enabled = False
    End Sub

    ''' <summary>
    ''' Clears the global reference so later code does not use the closed form.
    ''' </summary>
    Private Sub frmSt_Q1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmSt_Q1 = Nothing
    End Sub

    ''' <summary>
    ''' Clicking the form's background gives it focus.
    ''' </summary>
    Private Sub frmSt_Q1_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub
End Class
