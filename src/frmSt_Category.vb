Option Strict Off
Option Explicit On
''' <summary>
''' Menu of the tests on qualitative data. Each test button opens its test form with the data
''' layout chosen here; 自動 runs the test of independence on the chosen data itself.
''' </summary>
Friend Class frmSt_Category
    Inherits System.Windows.Forms.Form

    Private Sub cmdC1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdC1.Click

        If Not IsNothing(g_frmSt_C1) Then
            g_frmSt_C1.Dispose()
        End If

        g_frmSt_C1 = New frmSt_C1
        g_frmSt_C1.optData1.Checked = Me.optData1.Checked
        g_frmSt_C1.optData2.Checked = Me.optData2.Checked

    End Sub

    Private Sub cmdC2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdC2.Click

        If Not IsNothing(g_frmSt_C2) Then
            g_frmSt_C2.Dispose()
        End If

        g_frmSt_C2 = New frmSt_C2
        ' A table here is the two-way table of frmSt_C2 (its optData3).
        g_frmSt_C2.optData1.Checked = Me.optData1.Checked
        g_frmSt_C2.optData3.Checked = Me.optData2.Checked

    End Sub

    Private Sub cmdC3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdC3.Click

        If Not IsNothing(g_frmSt_C3) Then
            g_frmSt_C3.Dispose()
        End If

        g_frmSt_C3 = New frmSt_C3
        g_frmSt_C3.optData1.Checked = Me.optData1.Checked
        g_frmSt_C3.optData2.Checked = Me.optData2.Checked

    End Sub

    Private Sub cmdSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub frmSt_Category_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Top = g_frmMDIAnalysis.Height - Me.Height - 70
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

    End Sub

    Private Sub frmSt_Category_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        Me.Focus()

    End Sub

    Private Sub frmSt_Category_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmSt_Category = Nothing
    End Sub

    ''' <summary>
    ''' Test of independence on each table: Fisher's exact test for a 2×2 table with an expected
    ''' count below 5, the χ2 test otherwise. With data, column 0 is crossed with every other
    ''' chosen column; with a table, the chosen columns are the table.
    ''' </summary>
    Private Sub cmdAuto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAuto.Click
        On Error GoTo Err_cmdAuto_Click

        Dim ret, ntable, t, a, b, df As Integer
        Dim rowsum(), colsum() As Double
        Dim total, d, emin, chi2, yatesvalue, prob As Double

        g_message = "処理できません。"

        If gs_pvarnumber < 2 Then
            g_message = "変数を２つ以上選んで下さい。"
            GoTo Err_cmdAuto_Click
        End If

        If Me.optData1.Checked = True Then
            If gs_pvarnumber = 2 Then
                ret = stat_makedata(4)
            Else
                ret = stat_makedata(100)
            End If
            If ret = 1 Then GoTo Err_cmdAuto_Click
            ntable = gs_varnumber - 1
        Else
            ret = stat_makedata(4)
            If ret = 1 Then GoTo Err_cmdAuto_Click
            ntable = 1
        End If

        If gs_Yates = 1 Then
            yatesvalue = 0.5
        Else
            yatesvalue = 0
        End If

        g_resgridcaption = "検定結果"
        g_resgridrow = ntable
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        If Me.optData1.Checked = True Then
            g_resgriddata(0, 0) = gs_pvarname(0) & "別"
        Else
            g_resgriddata(0, 0) = "分割表"
        End If
        g_resgriddata(0, 1) = "最小期待度数"
        g_resgriddata(0, 2) = "検定手法"
        g_resgriddata(0, 3) = "χ2値"
        g_resgriddata(0, 4) = "確率Ｐ"

        For t = 1 To ntable
            If Me.optData1.Checked = True Then
                ret = stat_setcategory(0, t)
                If ret = 1 Then GoTo Err_cmdAuto_Click
                g_resgriddata(t, 0) = gs_varname(t)
            Else
                ReDim gs_cat(1)
                gs_cat(0) = gs_recnumber(0)
                gs_cat(1) = gs_varnumber
                ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
                For a = 0 To gs_cat(0) - 1
                    For b = 0 To gs_cat(1) - 1
                        gs_catdata(a, b) = gs_data(a, b)
                    Next b
                Next a
                g_resgriddata(t, 0) = "度数"
            End If

            If gs_cat(0) < 2 Or gs_cat(1) < 2 Then
                g_message = "分割数は行、列とも2以上です。"
                GoTo Err_cmdAuto_Click
            End If

            ReDim rowsum(gs_cat(0) - 1)
            ReDim colsum(gs_cat(1) - 1)
            total = 0
            For a = 0 To gs_cat(0) - 1
                For b = 0 To gs_cat(1) - 1
                    rowsum(a) = rowsum(a) + gs_catdata(a, b)
                    colsum(b) = colsum(b) + gs_catdata(a, b)
                    total = total + gs_catdata(a, b)
                Next b
            Next a

            emin = rowsum(0) * colsum(0) / total
            For a = 0 To gs_cat(0) - 1
                For b = 0 To gs_cat(1) - 1
                    d = rowsum(a) * colsum(b) / total
                    If d < emin Then emin = d
                Next b
            Next a
            g_resgriddata(t, 1) = Format(emin, "0.00")

            If gs_cat(0) = 2 And gs_cat(1) = 2 And emin < 5 Then
                g_resgriddata(t, 2) = "Fisher正確確率検定"
                g_resgriddata(t, 3) = ""
                g_resgriddata(t, 4) = Format(fisher22(), "0.0000")
            Else
                chi2 = 0
                For a = 0 To gs_cat(0) - 1
                    For b = 0 To gs_cat(1) - 1
                        d = rowsum(a) * colsum(b) / total
                        chi2 = chi2 + (Math.Abs(gs_catdata(a, b) - d) - yatesvalue) ^ 2 / d
                    Next b
                Next a
                df = (gs_cat(0) - 1) * (gs_cat(1) - 1)
                prob = pchi2_dist(df, chi2)
                If Not (gs_signif = 0 Or gs_signif = 1) Then prob = 2 * prob
                g_resgriddata(t, 2) = "χ2検定"
                g_resgriddata(t, 3) = Format(chi2, "0.0000")
                g_resgriddata(t, 4) = Format(prob, "0.0000")
            End If
        Next t

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        Exit Sub

Err_cmdAuto_Click:
        MsgBox(g_message, 48)

    End Sub

End Class
