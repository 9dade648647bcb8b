' Runs contingency-table tests on the analysis data: chi-square tests (one table, a batch crossing
' variable 0 with each later variable, or a wide table cut into blocks of k columns), Fisher's
' exact test and odds-ratio intervals for 2×2 tables, and adjusted residuals. Each computing
' handler first calls stat_makedata. It then fills the shared gs_cat sizes, gs_catdata counts and
' gs_catname labels through stat_setcategory, stat_setcategory1 or a direct copy from gs_data,
' depending on the layout option chosen. Next it derives row, column and grand totals from
' gs_catdata and hands results on through globals. Text goes out as resprint lines plus
' g_restextcaption before g_frmResultText is recreated; grids go out as g_resgriddata, its size
' and caption before g_frmResultGrid is recreated. Every button handler except cmdSet sets
' g_message to a generic text first and jumps to its own ErrorHandler, which shows whatever
' g_message then holds.
Option Strict Off
Option Explicit On
''' <summary>
''' The form's global instance is kept in g_frmSt_C2, which the Closed handler clears.
''' </summary>
Friend Class frmSt_C2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Delegates to a new frmSt_CBase instance: copies the layout choice onto that form's options,
    ''' runs its cmdCont_Click with the same event arguments, then disposes it.
    ''' </summary>
    Private Sub cmdCont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCont.Click
        On Error GoTo ErrorHandler

        ' Runtime errors raised inside the delegated handler also land in ErrorHandler here,
        ' unless that handler traps them itself.
        g_message = "処理できません。"

        Dim frmSt_C As frmSt_CBase = New frmSt_CBase

        ' optData1 maps to optData1; any other choice here maps to optData2 with chkConnect
        ' checked.
        If optData1.Checked = True Then
            frmSt_C.optData1.Checked = True
        Else
            frmSt_C.optData2.Checked = True
            frmSt_C.chkConnect.Checked = True
        End If
        frmSt_C.cmdCont_Click(eventSender, eventArgs)
        ' Dispose runs only on the success path; a jump to ErrorHandler skips it.
        frmSt_C.Dispose()
        Exit Sub

ErrorHandler: 'エラーが発生したときの処理 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        ' Creates a new frmSt_Set and keeps it in the global g_frmSt_Set; nothing else happens in
        ' this handler.
        g_frmSt_Set = New frmSt_Set
    End Sub

    ''' <summary>
    ''' Chi-square test of independence. The options set itype: 0 for one table, 1 for a batch, 2
    ''' for blocks of k columns. Each table's statistic is the sum over cells of (|O−E|−Yestval)²/E,
    ''' where E = row total × column total / N.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click

        On Error GoTo ErrorHandler

        g_message = "処理できません。"

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim kk As Integer
        Dim a, b As Integer
        Dim d, f As Double
        Dim itype As Integer
        Dim nxcval As Integer

        ' itype stays 0 unless a branch below switches to batch (1) or block (2) mode.
        itype = 0

        If optData1.Checked = True Then                 '先頭数値データ指示
            ' With at most two chosen variables, variables 0 and 1 become the row and column
            ' categories; the itype 0 block reads gs_cat and gs_catdata as this call leaves them.
            If gs_pvarnumber <= 2 Then                  'm×2の場合
                kk = 4
                k = stat_makedata(kk)                           'データフォーム作成
                ' stat_makedata and stat_setcategory report failure by returning 1; any other
                ' value lets processing continue.
                If k = 1 Then GoTo ErrorHandler
                i = 0
                j = 1
                k = stat_setcategory(i, j)                      '分割数入力
                If k = 1 Then GoTo ErrorHandler
            Else
                ' More than two variables: only the data form is built here; the category table is
                ' rebuilt for each pair inside the itype 1 loop.
                kk = 100
                k = stat_makedata(kk)                           'データフォーム作成
                If k = 1 Then GoTo ErrorHandler
                itype = 1
            End If

        ElseIf optData2.Checked = True Then                     '群別データのm×2指示
            ' Group data needs at least two chosen variables; the specific message replaces the
            ' generic one before the jump.
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            kk = 3
            k = stat_makedata(kk)                           'データフォーム作成
            If k = 1 Then GoTo ErrorHandler
            k = stat_setcategory1()                         '分割数入力（自動）
            If k = 1 Then GoTo ErrorHandler

        ElseIf optData3.Checked = True Then                 '2次元分割表指示
            kk = 4
            k = stat_makedata(kk)                           'データフォーム作成
            If k = 1 Then GoTo ErrorHandler
            ' The data sheet is used as the table itself, one row per record and one column per
            ' variable, copied cell by cell into gs_catdata.
            ReDim gs_cat(1)
            gs_cat(0) = gs_recnumber(0)
            gs_cat(1) = gs_varnumber

            ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
            For i = 0 To gs_cat(0) - 1
                For j = 0 To gs_cat(1) - 1
                    gs_catdata(i, j) = gs_data(i, j)
                Next
            Next

        ElseIf optData4.Checked = True Then                 'm×k連結分割表（特殊用）
            kk = 4
            k = stat_makedata(kk)                           'データフォーム作成
            If k = 1 Then GoTo ErrorHandler

            ' Val turns the text box into the block width k; for example 6 columns with k = 3 give
            ' two blocks, columns 0–2 and 3–5.
            Dim kval As Integer = Val(txtKVal.Text)
            ReDim gs_cat(1)
            gs_cat(0) = gs_recnumber(0)
            gs_cat(1) = kval

            ' The column count must split evenly into blocks of k columns.
            If gs_varnumber Mod kval <> 0 Then
                g_message = "列数が " & Format(kval) & " の倍数ではありません。"
                GoTo ErrorHandler
            End If

            ' The division is exact because of the divisibility check above.
            nxcval = gs_varnumber / kval
            ' gs_catdata is only sized here; each block's counts are copied in inside the itype 2
            ' loop.
            ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1))
            itype = 2

        End If

        If itype = 0 Then

            Dim gsix, gsjx As Double
            Dim gs_rowsum() As Double
            Dim gs_colsum() As Double
            Dim gs_tatesum As Double
            Dim g_chi2 As Double
            Dim Yestval As Double
            Dim DOFval As Integer
            Dim g_chitest As Double

            ' gsix is the number of row categories and gsjx the number of column categories.
            gsix = gs_cat(0)
            gsjx = gs_cat(1)

            ReDim gs_rowsum(gsix - 1)
            ReDim gs_colsum(gsjx - 1)

            For a = 0 To gsix - 1               '行の合計を求める
                gs_rowsum(a) = 0
                For b = 0 To gsjx - 1
                    gs_rowsum(a) = gs_rowsum(a) + gs_catdata(a, b)
                Next
            Next

            For b = 0 To gsjx - 1             '列の合計を求める  
                gs_colsum(b) = 0
                For a = 0 To gsix - 1
                    gs_colsum(b) = gs_colsum(b) + gs_catdata(a, b)
                Next
            Next

            ' Grand total N, kept in f as the divisor for every expected count.
            gs_tatesum = 0
            For b = 0 To gsjx - 1                         'データ総数 
                For a = 0 To gsix - 1
                    gs_tatesum = gs_tatesum + gs_catdata(a, b)
                Next
            Next
            f = gs_tatesum

            ' gs_Yates = 1 turns on the continuity correction by subtracting 0.5 from each |O−E|;
            ' any other value leaves it off.
            If gs_Yates = 1 Then
                Yestval = 0.5
            Else
                Yestval = 0
            End If
            g_chi2 = 0
            ' Example: table 10,20 / 30,40 gives row totals 30 and 70, column totals 40 and 60, N
            ' = 100 and expected counts 12, 18, 28, 42. Every |O−E| is 2, so without correction
            ' chi2 = 4/12+4/18+4/28+4/42 ≈ 0.7937; with correction each term uses 1.5² = 2.25,
            ' giving about 0.4464.
            For a = 0 To gsix - 1               'χ2値の計算
                For b = 0 To gsjx - 1
                    d = ((gs_rowsum(a) * gs_colsum(b)) / f)
                    g_chi2 = g_chi2 + ((Math.Abs(gs_catdata(a, b) - d) - Yestval) ^ (2) / d)
                Next
            Next

            ' Degrees of freedom are (rows−1)(columns−1): a 2×2 table gives 1 and a 3×4 table
            ' gives 6.
            DOFval = (gsix - 1) * (gsjx - 1)
            ' The value pchi2_dist returns is printed as the one-sided probability and compared
            ' with gs_sigvalue.
            g_chitest = pchi2_dist(DOFval, g_chi2)


            ' Report lines are appended one at a time through resprint; the result form is created
            ' only after all of them have been sent.
            Dim rtext As String
            rtext = "χ2検定結果"
            Call resprint(rtext)
            rtext = ""

            Call resprint(rtext)

            ' Variable names are printed only when the table came from two chosen variables.
            If optData1.Checked = True Then
                rtext = "変数名行　　" & gs_varname(0)
                Call resprint(rtext)
                rtext = "変数名列　　" & gs_varname(1)
                Call resprint(rtext)
            End If

            rtext = "データ数　　" & Format(f)
            Call resprint(rtext)
            rtext = "分割数行　　" & Format(gs_cat(0))
            Call resprint(rtext)
            rtext = "分割数列　　" & Format(gs_cat(1))
            Call resprint(rtext)
            rtext = "自由度　　　" & Format(DOFval)
            Call resprint(rtext)
            rtext = "χ2統計値　 " & Format(g_chi2, "0.0000")
            Call resprint(rtext)

            ' gs_signif 0 or 1 reports the probability as it is; any other value doubles it and
            ' labels it two-sided.
            If gs_signif = 0 Or gs_signif = 1 Then
                rtext = "片側確率Ｐ　" & Format(g_chitest, "0.0000")
                Call resprint(rtext)
            Else
                g_chitest = 2 * g_chitest
                rtext = "両側確率Ｐ　" & Format(g_chitest, "0.0000")
                Call resprint(rtext)
            End If
            rtext = "有意水準α　" & Format(gs_sigvalue)
            Call resprint(rtext)
            ' P strictly below gs_sigvalue is reported as a difference between groups; equality
            ' counts as no difference.
            If g_chitest < gs_sigvalue Then
                rtext = "Ｐ＜αより、群間に差があるといえる。"
            Else
                rtext = "Ｐ≧αより、群間に差があるといえない。"
            End If
            Call resprint(rtext)

            g_restextcaption = "χ2検定"

            ' Any previous text result form is disposed before a new one replaces it in
            ' g_frmResultText.
            If IsNothing(g_frmResultText) = False Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText

        ElseIf itype = 1 Then

            ' Batch mode: one test per pair (variable 0, variable jjj), with results stored at
            ' index jjj−1.
            Dim gsix, gsjx As Double
            Dim gs_rowsum() As Double
            Dim gs_colsum() As Double
            Dim gs_tatesum As Double
            Dim Yestval As Double
            Dim g_chi2(0) As Double
            Dim DOFval(0) As Integer
            Dim g_chitest(0) As Double

            ' The arrays get gs_varnumber−1 slots; for example four variables give three tests at
            ' indices 0 to 2.
            ReDim g_chitest(gs_varnumber - 2)
            ReDim g_chi2(gs_varnumber - 2)
            ReDim DOFval(gs_varnumber - 2)

            For jjj As Integer = 1 To gs_varnumber - 1

                i = 0
                ' Rebuilds gs_cat and gs_catdata for this pair, replacing the previous pair's
                ' table; a failure aborts the whole batch and no grid is shown.
                k = stat_setcategory(i, jjj)                      '分割数入力

                If k = 1 Then GoTo ErrorHandler

                gsix = gs_cat(0)
                gsjx = gs_cat(1)

                ReDim gs_rowsum(gsix - 1)
                ReDim gs_colsum(gsjx - 1)

                For a = 0 To gsix - 1               '行の合計を求める
                    gs_rowsum(a) = 0
                    For b = 0 To gsjx - 1
                        gs_rowsum(a) = gs_rowsum(a) + gs_catdata(a, b)
                    Next
                Next

                For b = 0 To gsjx - 1             '列の合計を求める  
                    gs_colsum(b) = 0
                    For a = 0 To gsix - 1
                        gs_colsum(b) = gs_colsum(b) + gs_catdata(a, b)
                    Next
                Next

                gs_tatesum = 0
                For b = 0 To gsjx - 1                         'データ総数 
                    For a = 0 To gsix - 1
                        gs_tatesum = gs_tatesum + gs_catdata(a, b)
                    Next
                Next
                f = gs_tatesum

                If gs_Yates = 1 Then
                    Yestval = 0.5
                Else
                    Yestval = 0
                End If
                g_chi2(jjj - 1) = 0
                For a = 0 To gsix - 1               'χ2値の計算
                    For b = 0 To gsjx - 1
                        d = ((gs_rowsum(a) * gs_colsum(b)) / f)
                        g_chi2(jjj - 1) = g_chi2(jjj - 1) + ((Math.Abs(gs_catdata(a, b) - d) - Yestval) ^ (2) / d)
                    Next
                Next

                DOFval(jjj - 1) = (gsix - 1) * (gsjx - 1)
                g_chitest(jjj - 1) = pchi2_dist(DOFval(jjj - 1), g_chi2(jjj - 1))

                ' The same one- or two-sided rule as the single-table report, applied to each
                ' pair.
                If gs_signif = 0 Or gs_signif = 1 Then
                Else
                    g_chitest(jjj - 1) = 2 * g_chitest(jjj - 1)
                End If

            Next jjj

            ' ReDim bounds are inclusive, so the grid has g_resgridrow+1 rows and g_resgridcol+1
            ' columns. Row 0 holds headers and row j holds the test for variable j.
            g_resgridcaption = "χ2検定結果"
            g_resgridrow = gs_varnumber - 1
            g_resgridcol = 3
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            ' The corner cell names variable 0, the grouping variable shared by every test, taken
            ' from gs_pvarname.
            g_resgriddata(0, 0) = gs_pvarname(0) & "別"
            g_resgriddata(0, 1) = "自由度"
            g_resgriddata(0, 2) = "χ2値"
            If gs_signif = 0 Or gs_signif = 1 Then
                g_resgriddata(0, 3) = "片側確率"
            Else
                g_resgriddata(0, 3) = "両側確率"
            End If
            For j = 1 To gs_varnumber - 1
                g_resgriddata(j, 0) = gs_varname(j)
                g_resgriddata(j, 1) = Format(DOFval(j - 1))
                g_resgriddata(j, 2) = Format(g_chi2(j - 1), "0.0000")
                g_resgriddata(j, 3) = Format(g_chitest(j - 1), "0.0000")
            Next

            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.0000")

        ElseIf itype = 2 Then

            ' Block mode: every block shares the same row count and width k, so gs_cat stays fixed
            ' and only gs_catdata is refilled for each block.
            Dim gsix, gsjx As Double
            Dim gs_rowsum() As Double
            Dim gs_colsum() As Double
            Dim gs_tatesum As Double
            Dim Yestval As Double
            Dim g_chi2(0) As Double
            Dim DOFval(0) As Integer
            Dim g_chitest(0) As Double

            ReDim g_chi2(nxcval - 1)
            ReDim g_chitest(nxcval - 1)
            ReDim DOFval(nxcval - 1)

            For jjj As Integer = 0 To nxcval - 1

                'kの場合別処理
                gsix = gs_cat(0)
                gsjx = gs_cat(1)

                ReDim gs_rowsum(gsix - 1)
                ReDim gs_colsum(gsjx - 1)

                ' Copies block jjj, columns k·jjj to k·jjj+k−1 of gs_data; with k = 3, block 1
                ' reads columns 3, 4 and 5.
                For a = 0 To gsix - 1
                    gs_rowsum(a) = 0
                    For b = 0 To gsjx - 1
                        gs_catdata(a, b) = gs_data(a, gsjx * jjj + b)
                    Next
                Next

                For a = 0 To gsix - 1               '行の合計を求める
                    gs_rowsum(a) = 0
                    For b = 0 To gsjx - 1
                        gs_rowsum(a) = gs_rowsum(a) + gs_catdata(a, b)
                    Next
                Next

                For b = 0 To gsjx - 1             '列の合計を求める  
                    gs_colsum(b) = 0
                    For a = 0 To gsix - 1
                        gs_colsum(b) = gs_colsum(b) + gs_catdata(a, b)
                    Next
                Next

                gs_tatesum = 0
                For b = 0 To gsjx - 1                         'データ総数 
                    For a = 0 To gsix - 1
                        gs_tatesum = gs_tatesum + gs_catdata(a, b)
                    Next
                Next
                f = gs_tatesum

                If gs_Yates = 1 Then
                    Yestval = 0.5
                Else
                    Yestval = 0
                End If
                g_chi2(jjj) = 0
                For a = 0 To gsix - 1               'χ2値の計算
                    For b = 0 To gsjx - 1
                        d = ((gs_rowsum(a) * gs_colsum(b)) / f)
                        g_chi2(jjj) = g_chi2(jjj) + ((Math.Abs(gs_catdata(a, b) - d) - Yestval) ^ (2) / d)
                    Next
                Next

                DOFval(jjj) = (gsix - 1) * (gsjx - 1)
                g_chitest(jjj) = pchi2_dist(DOFval(jjj), g_chi2(jjj))

                If gs_signif = 0 Or gs_signif = 1 Then
                Else
                    g_chitest(jjj) = 2 * g_chitest(jjj)
                End If

            Next jjj

            ' The caption shows the table shape as rows×k, e.g. "4×3" for four records in blocks
            ' of three columns.
            g_resgridcaption = Format(gs_cat(0)) & "×" & Format(gs_cat(1)) & " 連結 " & "χ2検定結果"
            g_resgridrow = nxcval
            g_resgridcol = 3
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "自由度"
            g_resgriddata(0, 2) = "χ2値"
            If gs_signif = 0 Or gs_signif = 1 Then
                g_resgriddata(0, 3) = "片側確率"
            Else
                g_resgriddata(0, 3) = "両側確率"
            End If

            For j = 0 To nxcval - 1
                ' Each row is labelled with the name of its block's first column; cell (0,0) is
                ' left empty.
                g_resgriddata(j + 1, 0) = gs_varname(gs_cat(1) * j)
                g_resgriddata(j + 1, 1) = Format(DOFval(j))
                g_resgriddata(j + 1, 2) = Format(g_chi2(j), "0.0000")
                g_resgriddata(j + 1, 3) = Format(g_chitest(j), "0.0000")
            Next

            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.0000")

        End If

        Exit Sub

ErrorHandler: 'エラーが発生したときの処理 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Places the form 25 units below the top and 25 from the right edge of the MDI analysis
    ''' window; a parent width of 1000 and a form width of 300 give Left = 675.
    ''' </summary>
    Private Sub frmSt_C2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub
    ''' <summary>
    ''' Raw-data layout: both the cross-tab and Fisher buttons are enabled.
    ''' </summary>
    Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
        cmdCont.Enabled = True
        cmdFisher.Enabled = True
    End Sub
    ''' <summary>
    ''' Group-data layout: Fisher is disabled, since cmdFisher_Click has no separate group-data
    ''' path.
    ''' </summary>
    Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
        cmdCont.Enabled = True
        cmdFisher.Enabled = False

    End Sub

    ''' <summary>
    ''' Ready-made table layout: Fisher stays enabled but cmdCont is disabled.
    ''' </summary>
    Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged
        cmdCont.Enabled = False
        cmdFisher.Enabled = True
    End Sub


    Private Sub frmSt_C2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Resets the global reference g_frmSt_C2 to Nothing once the form has closed.
    ''' </summary>
    Private Sub frmSt_C2_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        g_frmSt_C2 = Nothing
    End Sub

    ''' <summary>
    ''' Fisher's exact test for a 2×2 table. The probability of the observed table comes from log
    ''' factorials. Every table with the same margins is then enumerated by its top-left count.
    ''' Tables no more probable than the observed one are summed into p2 before the first more
    ''' probable table and into p3 after it.
    ''' </summary>
    Private Sub cmdFisher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFisher.Click
        On Error GoTo ErrorHandler

        g_message = "処理できません。"

        Dim i, j, k As Integer
        Dim gs_Cratio, fval As Integer
        Dim a, b, c, d As Integer

        Dim ja, ia As Integer
        Dim tatesum As Double
        Dim p, p1, p2, p3, p2d As Double
        Dim stzf, gs_itest As Integer

        If optData1.Checked = True Then                 '先頭数値データ指示
            ' The raw-data layout needs exactly two variables, one for rows and one for columns.
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo ErrorHandler
            End If

            k = 4
            k = stat_makedata(k)        'データフォーム作成
            If k = 1 Then GoTo ErrorHandler
            i = 0                       '行方向群分け
            j = 1                       '列方向群分け
            k = stat_setcategory(i, j)                      '分割数入力
            If k = 1 Then GoTo ErrorHandler
        Else

            ' Any other option reads the data sheet as a ready-made table.
            k = 4
            k = stat_makedata(k)        'データフォーム作成
            If k = 1 Then GoTo ErrorHandler
            ReDim gs_cat(1)
            gs_cat(0) = gs_recnumber(0)
            gs_cat(1) = gs_varnumber

            ' Row 0 of gs_catname holds record names and row 1 holds variable names, so its second
            ' dimension must fit the longer of the two.
            If gs_cat(0) < gs_cat(1) Then
                ReDim gs_catname(1, gs_cat(1) - 1)
            Else
                ReDim gs_catname(1, gs_cat(0) - 1)
            End If

            ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)

            For i = 0 To gs_cat(0) - 1
                gs_catname(0, i) = gs_recname1(i)
            Next

            For j = 0 To gs_cat(1) - 1
                gs_catname(1, j) = gs_varname(j)
            Next

            For i = 0 To gs_cat(0) - 1
                For j = 0 To gs_cat(1) - 1
                    gs_catdata(i, j) = gs_data(i, j)
                Next
            Next
        End If

        ia = gs_cat(0)
        ja = gs_cat(1)

        ' Only 2×2 tables pass; anything else stops with a message.
        If ia <> 2 Or ja <> 2 Then
            g_message = "2×2分割表以外では扱えません。"
            GoTo ErrorHandler
        End If
        Dim xx(ia - 1) As Double
        Dim yy(ja - 1) As Double

        For i = 0 To ia - 1             '行の合計を求める
            xx(i) = 0
            For j = 0 To ja - 1
                xx(i) = xx(i) + gs_catdata(i, j)
            Next
        Next

        For j = 0 To ja - 1             '列の合計を求める  
            yy(j) = 0
            For i = 0 To ia - 1
                yy(j) = yy(j) + gs_catdata(i, j)
            Next
        Next

        tatesum = 0
        For i = 0 To ia - 1             'データ総数 
            For j = 0 To ja - 1
                tatesum = tatesum + gs_catdata(i, j)
            Next
        Next

        ' a, b / c, d are the four cells in reading order: top-left, top-right, bottom-left,
        ' bottom-right.
        a = gs_catdata(0, 0)
        b = gs_catdata(0, 1)
        c = gs_catdata(1, 0)
        d = gs_catdata(1, 1)

        'ln p = lnf[a+b]+lnf[c+d]+lnf[a+c]+lnf[b+d]-lnf[a]-lnf[b]-lnf[c]-lnf[d]-lnf[N]
        Dim lnp As Double
        ' ln p = ln((a+b)!(c+d)!(a+c)!(b+d)!) − ln(a!b!c!d!N!), the hypergeometric probability of
        ' this exact table; working in logs keeps the large factorials out of the arithmetic.
        lnp = logfact(a + b) + logfact(c + d) + logfact(a + c) + logfact(b + d) - _
            logfact(a) - logfact(b) - logfact(c) - logfact(d) - logfact(tatesum)
        p = Math.Exp(lnp)

        ' gs_itest = 1 when row 0 has the smaller share in column 0; it later picks which tail is
        ' reported as one-sided.
        If a / (a + b) < c / (c + d) Then
            gs_itest = 1
        Else
            gs_itest = 0
        End If

        ' The top-left count can be at most the smaller of the row 0 total and the column 0 total.
        If xx(0) <= yy(0) Then
            gs_Cratio = xx(0)
        Else
            gs_Cratio = yy(0)
        End If

        p2 = 0.0#
        p3 = 0.0#

        ' stzf = 1 marks the lower run; it flips to 0 at the first table more probable than the
        ' observed one and is never set back to 1.
        stzf = 1

        ' The lower bound is max(xx(0)−yy(1), yy(0)−xx(1), 0), so b, c and d below are never
        ' negative. Example: a=1, b=4, c=3, d=2 gives row totals 5 and 5, column totals 4 and 6, N
        ' = 10. The bound is max(−1, −1, 0) = 0 and the upper bound is min(5, 4) = 4, so tables
        ' with a = 0…4 are enumerated.
        If xx(0) - yy(1) >= yy(0) - xx(1) Then
            fval = xx(0) - yy(1)
        Else
            fval = yy(0) - xx(1)
        End If

        If fval < 0 Then fval = 0

        For i = fval To gs_Cratio
            a = i
            b = xx(0) - a
            c = yy(0) - a
            d = tatesum - a - b - c

            'ln p1 = lnf[a+b]+lnf[c+d]+lnf[a+c]+lnf[b+d]-lnf[a]-lnf[b]-lnf[c]-lnf[d]-lnf[N]
            Dim lnp1 As Double
            ' Same log formula as lnp with the margins held fixed, so only the four cell terms
            ' change between iterations.
            lnp1 = logfact(xx(0)) + logfact(xx(1)) + logfact(yy(0)) + logfact(yy(1)) - _
                logfact(a) - logfact(b) - logfact(c) - logfact(d) - logfact(tatesum)
            p1 = Math.Exp(lnp1)

            'P値がしきい値以下の場合
            If p1 <= p And stzf = 1 Then
                ' Tables in the lower run that are no more probable than the observed one
                ' accumulate into p2.
                p2 = p2 + p1
            ElseIf p1 <= p And stzf = 0 Then
                p3 = p3 + p1
            Else
                ' A more probable table ends the lower run; later tables no more probable than the
                ' observed one go into p3.
                stzf = 0
            End If
        Next i

        Dim rtext As String
        rtext = "Fisher正確確率検定結果"
        Call resprint(rtext)
        rtext = ""

        Call resprint(rtext)

        If optData1.Checked = True Then
            rtext = "変数名行　　" & gs_varname(0)
            Call resprint(rtext)
            rtext = "変数名列　　" & gs_varname(1)
            Call resprint(rtext)
        End If

        rtext = "データ数　　" & Format(tatesum)
        Call resprint(rtext)
        rtext = "分割数行　　" & Format(gs_cat(0))
        Call resprint(rtext)
        rtext = "分割数列　　" & Format(gs_cat(1))
        Call resprint(rtext)

        ' gs_signif = 1 reports one tail: p2, the low-count tail, when gs_itest = 1, otherwise p3.
        ' Any other value adds both tails and caps the sum at 1.
        If gs_signif = 1 Then
            If gs_itest = 1 Then
                p2d = p2
            Else
                p2d = p3
            End If
            rtext = "片側確率Ｐ　" & Format(p2d, "0.0000")
            Call resprint(rtext)
        Else
            p2d = p2 + p3
            If p2d > 1 Then p2d = 1
            rtext = "両側確率Ｐ（χ2検定に相当）　" & Format(p2d, "0.0000")
            Call resprint(rtext)
        End If

        rtext = "有意水準α　" & Format(gs_sigvalue)
        Call resprint(rtext)

        ' Same decision rule as the chi-square report: only P strictly below gs_sigvalue counts as
        ' a difference.
        If p2d < gs_sigvalue Then
            rtext = "Ｐ＜αより、群間に差があるといえる。"
        Else
            rtext = "Ｐ≧αより、群間に差があるといえない。"
        End If
        Call resprint(rtext)

        g_restextcaption = "Fisher正確確率検定"

        ' Any previous text result form is disposed before the Fisher report opens in a new one.
        If IsNothing(g_frmResultText) = False Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText


        Exit Sub

ErrorHandler: 'エラーが発生したときの処理 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Adjusted standardized residuals for every cell, with two-sided normal probabilities, laid
    ''' out in one grid: residuals in the upper half and probabilities in the lower half.
    ''' </summary>
    Private Sub cmdRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRes.Click

        On Error GoTo ErrorHandler

        g_message = "処理できません。"

        Dim i, j, k As Integer
        Dim ja, ia As Integer
        Dim gs_kanky As Integer = 0
        Dim tatesum As Double
        Dim x() As Double
        Dim y() As Double
        Dim dyusa(,), pyusa(,) As Double

        If optData1.Checked = True Then                 '先頭数値データ指示
            ' With at most two variables the table is built from variables 0 and 1, and each
            ' category name is prefixed with its variable name, giving labels of the form
            ' variable:category.
            If gs_pvarnumber <= 2 Then

                k = 4
                k = stat_makedata(k)        'データフォーム作成
                If k = 1 Then GoTo ErrorHandler
                i = 0                       '行方向群分け
                j = 1                       '列方向群分け
                k = stat_setcategory(i, j)                      '分割数入力
                If k = 1 Then GoTo ErrorHandler

                For i = 0 To gs_cat(0) - 1
                    gs_catname(0, i) = gs_varname(0) & ":" & gs_catname(0, i)
                Next

                For j = 0 To gs_cat(1) - 1
                    gs_catname(1, j) = gs_varname(1) & ":" & gs_catname(1, j)
                Next
            Else
                ' More than two variables marks batch mode through gs_kanky; the data form is
                ' still built, and the request is rejected just after the branches.
                j = 100
                k = stat_makedata(j)
                If k = 1 Then GoTo ErrorHandler
                gs_kanky = 1
            End If
        ElseIf optData2.Checked = True Then                                '群別データのm×2指示
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            j = 3
            k = stat_makedata(j)        'データフォーム作成
            If k = 1 Then GoTo ErrorHandler
            k = stat_setcategory1()                         '分割数入力
            If k = 1 Then GoTo ErrorHandler
        Else
            j = 4
            k = stat_makedata(j)        'データフォーム作成
            If k = 1 Then GoTo ErrorHandler
            ' Ready-made table: record names label the rows and variable names label the columns,
            ' as in the Fisher handler.
            ReDim gs_cat(1)
            gs_cat(0) = gs_recnumber(0)
            gs_cat(1) = gs_varnumber

            If gs_cat(0) < gs_cat(1) Then
                ReDim gs_catname(1, gs_cat(1) - 1)
            Else
                ReDim gs_catname(1, gs_cat(0) - 1)
            End If

            ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
            For i = 0 To gs_cat(0) - 1
                gs_catname(0, i) = gs_recname1(i)
            Next

            For j = 0 To gs_cat(1) - 1
                gs_catname(1, j) = gs_varname(j)
            Next

            For i = 0 To gs_cat(0) - 1
                For j = 0 To gs_cat(1) - 1
                    gs_catdata(i, j) = gs_data(i, j)
                Next
            Next

        End If

        If gs_kanky = 1 Then
            g_message = "一括検定の場合には利用できません。"
            GoTo ErrorHandler
        End If

        ia = gs_cat(0)
        ja = gs_cat(1)

        ReDim x(ia - 1)
        ReDim y(ja - 1)

        For i = 0 To ia - 1             '行の合計を求める
            x(i) = 0
            For j = 0 To ja - 1
                x(i) = x(i) + gs_catdata(i, j)
            Next
        Next

        For j = 0 To ja - 1             '列の合計を求める  
            y(j) = 0
            For i = 0 To ia - 1
                y(j) = y(j) + gs_catdata(i, j)
            Next
        Next

        tatesum = 0
        For i = 0 To ia - 1             'データ総数 
            For j = 0 To ja - 1
                tatesum = tatesum + gs_catdata(i, j)
            Next
        Next

        'ia='行数
        'ja='列数

        ReDim dyusa(ia - 1, ja - 1)     '残差　　
        ReDim pyusa(ia - 1, ja - 1)     '両側P値 

        For i = 0 To ia - 1
            For j = 0 To ja - 1
                ' z = (O − E)/√E / √((1 − row/N)(1 − col/N)) with E = row×col/N. Example: cell 10
                ' in the table 10,20 / 30,40 has E = 12, so z = −(2/√12)/√(0.7·0.6) ≈ −0.577/0.648
                ' ≈ −0.891.
                dyusa(i, j) = (gs_catdata(i, j) - (x(i) * y(j) / tatesum)) / ((x(i) * y(j)) / tatesum) ^ 0.5 / ((1 - x(i) / tatesum) * (1 - y(j) / tatesum)) ^ 0.5
                ' The two-sided P doubles the value pnorm_dist returns for |z|, which is treated
                ' as the upper-tail area.
                pyusa(i, j) = 2 * pnorm_dist(Math.Abs(dyusa(i, j)))
            Next
        Next

        g_resgridcaption = "残差分析"

        ' Grid rows are 0 for the header, 1…m for residuals, m+1 for the "two-sided probability"
        ' label and m+2…2m+1 for probabilities. So g_resgridrow = 2m+1, e.g. 5 for m = 2.
        g_resgridrow = 2 * (gs_cat(0)) + 1
        g_resgridcol = gs_cat(1)

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "基準化残差"
        For j = 0 To gs_cat(1) - 1
            g_resgriddata(0, j + 1) = gs_catname(1, j)
        Next

        For i = 0 To gs_cat(0) - 1
            g_resgriddata(i + 1, 0) = gs_catname(0, i)
        Next

        For i = 0 To gs_cat(0) - 1
            For j = 0 To gs_cat(1) - 1

                g_resgriddata(i + 1, j + 1) = Format(dyusa(i, j))

            Next
        Next
        ' The label row sits directly below the last residual row and also serves as the header of
        ' the probability block.
        g_resgriddata((gs_cat(0)) + 1, 0) = "両側確率"

        For i = 0 To gs_cat(0) - 1
            g_resgriddata(gs_cat(0) + i + 2, 0) = gs_catname(0, i)
        Next

        For i = 0 To gs_cat(0) - 1
            For j = 0 To gs_cat(1) - 1

                g_resgriddata(gs_cat(0) + i + 2, j + 1) = Format(pyusa(i, j))

            Next
        Next

        ' Any previous grid result form is disposed before a new one is created and formatted.
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")

        Exit Sub

ErrorHandler: 'エラーが発生したときの処理 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Odds ratios for a 2×2 table as ad/bc and as its reciprocal bc/ad. Each gets intervals from
    ''' two methods, labelled Miettinen and Woolf, both using vnorm_dist(gs_sigvalue/2) as the
    ''' normal multiplier.
    ''' </summary>
    Private Sub cmdOdds_Click(sender As Object, e As EventArgs) Handles cmdOdds.Click

        On Error GoTo ErrorHandler

        g_message = "処理できません。"

        Dim i, j, k As Integer
        Dim d As Double

        Dim ja, ia As Integer
        Dim tatesum As Double
        Dim xx() As Double
        Dim yy() As Double
        Dim Yestval As Double
        Dim chi2x, chi2n, chi2xl As Double
        Dim sumx As Integer
        Dim cratio, ratio1, eLn As Double
        Dim ORUCL, ORLCL, ORLnUCL, ORLnLCL, CR1UCL, CR1LCL, CR1LnUCL, CR1LnLCL As Double
        Dim rtext As String

        If optData1.Checked = True Then                 '先頭数値データ指示
            k = 4
            k = stat_makedata(k)        'データフォーム作成
            If k = 1 Then GoTo ErrorHandler
            i = 0                       '行方向群分け
            j = 1                       '列方向群分け
            k = stat_setcategory(i, j)                      '分割数入力
            If k = 1 Then GoTo ErrorHandler
        ElseIf optData2.Checked = True Then
            g_message = "群別データでは使えません。"
            GoTo ErrorHandler
        Else

            k = 4
            k = stat_makedata(k)        'データフォーム作成
            If k = 1 Then GoTo ErrorHandler
            ReDim gs_cat(1)
            gs_cat(0) = gs_recnumber(0)
            gs_cat(1) = gs_varnumber

            If gs_cat(0) < gs_cat(1) Then
                ReDim gs_catname(1, gs_cat(1) - 1)
            Else
                ReDim gs_catname(1, gs_cat(0) - 1)
            End If

            ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
            For i = 0 To gs_cat(0) - 1
                gs_catname(0, i) = gs_recname1(i)
            Next

            For j = 0 To gs_cat(1) - 1
                gs_catname(1, j) = gs_varname(j)
            Next

            For i = 0 To gs_cat(0) - 1
                For j = 0 To gs_cat(1) - 1
                    gs_catdata(i, j) = gs_data(i, j)
                Next
            Next
        End If

        ' Only 2×2 tables continue past this check.
        If gs_cat(0) <> 2 Or gs_cat(1) <> 2 Then
            g_message = "2×2分割表以外では使えません。"
            GoTo ErrorHandler
        End If

        ia = gs_cat(0)
        ja = gs_cat(1)
        ReDim xx(ia - 1)
        ReDim yy(ja - 1)

        For i = 0 To ia - 1             '行の合計を求める
            xx(i) = 0
            For j = 0 To ja - 1
                xx(i) = xx(i) + gs_catdata(i, j)
            Next
        Next

        For j = 0 To ja - 1             '列の合計を求める  
            yy(j) = 0
            For i = 0 To ia - 1
                yy(j) = yy(j) + gs_catdata(i, j)
            Next
        Next

        tatesum = 0
        For i = 0 To ia - 1             'データ総数 
            For j = 0 To ja - 1
                tatesum = tatesum + gs_catdata(i, j)
            Next
        Next

        If gs_Yates = 1 Then
            Yestval = 0.5
        Else
            Yestval = 0
        End If
        chi2x = 0
        For i = 0 To ia - 1             'χ2値の計算
            For j = 0 To ja - 1
                d = ((xx(i) * yy(j)) / tatesum)
                chi2x = chi2x + ((Math.Abs(gs_catdata(i, j) - d) - Yestval) ^ (2) / d)
            Next
        Next

        ' The uncorrected statistic chi2n is the one that feeds the Miettinen bounds below.
        chi2n = 0
        For i = 0 To ia - 1             'χ2値の計算（補正なし）
            For j = 0 To ja - 1
                d = ((xx(i) * yy(j)) / tatesum)
                chi2n = chi2n + ((gs_catdata(i, j) - d) ^ (2) / d)
            Next
        Next

        sumx = (ia - 1) * (ja - 1)
        chi2xl = pchi2_dist(sumx, chi2x)
        ' cratio = ad/bc and ratio1 = bc/ad; for example 10,20 / 30,40 gives 400/600 ≈ 0.667 and
        ' 1.5.
        cratio = CDbl(gs_catdata(0, 0) * gs_catdata(1, 1)) / CDbl(gs_catdata(0, 1) * gs_catdata(1, 0))

        ratio1 = CDbl(gs_catdata(0, 1) * gs_catdata(1, 0)) / CDbl(gs_catdata(0, 0) * gs_catdata(1, 1))

        ' The bounds are cratio^(1 ∓ z/√chi2n); for a ratio below 1, a larger exponent gives a
        ' smaller value, so the upper and lower ends swap. Example with multiplier 1.96 and chi2n
        ' = 4: ratio 4 gives 4^0.02 ≈ 1.028 to 4^1.98 ≈ 15.6.
        If cratio >= 1 Then
            ORLCL = cratio ^ (1 - vnorm_dist(gs_sigvalue / 2) / chi2n ^ (0.5))
            ORUCL = cratio ^ (1 + vnorm_dist(gs_sigvalue / 2) / chi2n ^ (0.5))
        Else
            ORUCL = cratio ^ (1 - vnorm_dist(gs_sigvalue / 2) / chi2n ^ (0.5))
            ORLCL = cratio ^ (1 + vnorm_dist(gs_sigvalue / 2) / chi2n ^ (0.5))
        End If

        ' The same rule is applied to the reciprocal ratio bc/ad.
        If ratio1 >= 1 Then
            CR1LCL = ratio1 ^ (1 - vnorm_dist(gs_sigvalue / 2) / chi2n ^ (0.5))
            CR1UCL = ratio1 ^ (1 + vnorm_dist(gs_sigvalue / 2) / chi2n ^ (0.5))
        Else
            CR1UCL = ratio1 ^ (1 - vnorm_dist(gs_sigvalue / 2) / chi2n ^ (0.5))
            CR1LCL = ratio1 ^ (1 + vnorm_dist(gs_sigvalue / 2) / chi2n ^ (0.5))
        End If

        ' eLn = √(1/a+1/b+1/c+1/d) is the standard error of the log odds ratio, and the bounds are
        ' ratio·exp(∓z·eLn). The reciprocal shares the same eLn. For 10,20 / 30,40, eLn = √0.2083
        ' ≈ 0.456.
        eLn = ((1 / gs_catdata(0, 0) + 1 / gs_catdata(0, 1) + 1 / gs_catdata(1, 0) + 1 / gs_catdata(1, 1)) ^ 0.5)
        ORLnLCL = cratio * Math.Exp(-vnorm_dist(gs_sigvalue / 2) * eLn)
        ORLnUCL = cratio * Math.Exp(vnorm_dist(gs_sigvalue / 2) * eLn)
        CR1LnLCL = ratio1 * Math.Exp(-vnorm_dist(gs_sigvalue / 2) * eLn)
        CR1LnUCL = ratio1 * Math.Exp(vnorm_dist(gs_sigvalue / 2) * eLn)

        rtext = "患者・対照研究の場合"
        Call resprint(rtext)
        rtext = "2×2分割表のオッズ比区間推定"
        Call resprint(rtext)
        rtext = ""
        Call resprint(rtext)
        rtext = "オッズ比(ad/bc) = " & Format(cratio, "0.000")
        Call resprint(rtext)
        ' The confidence level is printed as (1 − gs_sigvalue)·100, e.g. 95.0 for 0.05.
        rtext = "　" & Format((1 - gs_sigvalue) * 100, "0.0") & "％信頼区間"
        Call resprint(rtext)
        rtext = "  Miettinen: " & Format(ORLCL, "0.000") & "≦オッズ比(ad/bc)≦" & Format(ORUCL, "0.000")
        Call resprint(rtext)
        rtext = "  Woolf    : " & Format(ORLnLCL, "0.000") & "≦オッズ比(ad/bc)≦" & Format(ORLnUCL, "0.000")
        Call resprint(rtext)
        rtext = "オッズ比(bc/ad) = " & Format(ratio1, "0.000")

        Call resprint(rtext)
        rtext = "　" & Format((1 - gs_sigvalue) * 100, "0.0") & "％信頼区間"
        Call resprint(rtext)
        rtext = "  Miettinen: " & Format(CR1LCL, "0.000") & "≦オッズ比(bc/ad)≦" & Format(CR1UCL, "0.000")
        Call resprint(rtext)
        rtext = "  Woolf    : " & Format(CR1LnLCL, "0.000") & "≦オッズ比(bc/ad)≦" & Format(CR1LnUCL, "0.000")
        Call resprint(rtext)

        g_restextcaption = "オッズ比推定"

        ' Any previous text result form is disposed before the odds-ratio report opens in a new
        ' one.
        If IsNothing(g_frmResultText) = False Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText

        Exit Sub

ErrorHandler: 'エラーが発生したときの処理 
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

End Class
