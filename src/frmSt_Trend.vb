' Runs trend tests on the data chosen in the shared statistics state: primary summaries, a
' Jonckheere test, a Mantel-extension test, a regression trend test, and a hand-off to the
' contingency form. Each button picks a stat_makedata layout code from the optData radio buttons,
' computes its statistic, writes the report through resprint, then sets g_restextcaption and
' rebuilds g_frmResultText. In the regression path, cmdReg_Click fills gdata and gno, then smean
' fills gmean and gvar, then set_reg1 reads them and sets the result fields that cmdReg_Click
' prints. That call order must be kept.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Public Class frmSt_Trend

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Slope a and intercept b of the line that set_reg1 fits, with gdata column 0 as the response
    ''' and column 1 as the explanatory value.
    ''' </summary>
    Dim a As Double
    Dim b As Double
    ''' <summary>
    ''' Correlation between the two gdata columns, set by set_reg1; its square is printed as the
    ''' contribution ratio.
    ''' </summary>
    Dim rxy As Double
    Dim fval As Double
    ''' <summary>
    ''' t statistics for the slope (ta) and the intercept (tb), each computed from absolute values,
    ''' so they are never negative.
    ''' </summary>
    Dim ta As Double
    Dim tb As Double
    ''' <summary>
    ''' Probabilities from set_reg1: prf from the F distribution of ta squared, and pra and prb from
    ''' the t distribution; cmdReg_Click reports only pra.
    ''' </summary>
    Dim prf As Double
    Dim pra As Double
    Dim prb As Double
    Dim ydata() As Double
    ''' <summary>
    ''' Regression working data, gno rows by 2 columns: column 0 holds the variable's values and
    ''' column 1 holds the first-column value or the 1-based group number.
    ''' </summary>
    Dim gdata(,) As Double
    Dim gno As Integer
    ''' <summary>
    ''' Per-column mean and unbiased variance of gdata, indexed 0 and 1, filled by smean before
    ''' set_reg1 reads them.
    ''' </summary>
    Dim gmean() As Double
    Dim gvar() As Double

    ''' <summary>
    ''' Constructing the form is enough to open it, because the constructor attaches it to the MDI
    ''' parent and shows it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化処理を InitializeComponent() 呼び出しの後で追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()

    End Sub

    Private Sub frmStm_Trend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        ' Places the form near the top-right corner of the MDI parent, with a 25-pixel margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub frmStm_Trend_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmStm_Trend = Nothing
    End Sub

    Private Sub frmStm_Trend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Focus()
    End Sub


    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click

        g_frmSt_Set = New frmSt_Set

    End Sub

    ''' <summary>
    ''' Chooses the stat_makedata layout: code 0 for optData1, which needs at least two variables,
    ''' and code 3 for optData2, which needs at least one. Then it runs stat_primary and
    ''' stat_dispprim in turn, and each returns 1 on failure.
    ''' </summary>
    Private Sub cmdPrimary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimary.Click

        Dim code As Integer
        Dim ret As Integer
        On Error GoTo Err1
        ' The generic message is set first, so a runtime error caught by On Error still shows some
        ' text.
        g_message = "処理できません。"
        If optData1.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo Err1
            End If
            code = 0
        ElseIf optData2.Checked Then
            If gs_pvarnumber < 1 Then
                g_message = "変数を選んで下さい。"
                GoTo Err1
            End If
            code = 3
        ElseIf optData3.Checked Then
            g_message = "分割表データは使えません。"
            GoTo Err1
        End If
        ret = stat_makedata(code)
        ' A failure in stat_makedata ends the handler without showing g_message.
        If ret = 1 Then
            Exit Sub
        End If
        ret = stat_primary()
        If ret = 1 Then
            GoTo Err1
        End If
        ret = stat_dispprim(code)
        If ret = 1 Then
            GoTo Err1
        End If
        Exit Sub
Err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Jonckheere test. optData1 needs exactly two variables and optData2 needs at least two, so
    ''' each column of gs_data, with gs_recnumber(i) rows, is one ordered group.
    ''' </summary>
    Private Sub cmdJonck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdJonck.Click

        Dim i, j, k, m2 As Integer
        Dim code As Integer
        Dim m1 As Double
        Dim sj, sm, sv, z, pt As Double
        On Error GoTo Err1
        g_message = "処理できません。"
        If optData1.Checked Then
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo Err1
            End If
            code = 0
        ElseIf optData2.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo Err1
            End If
            code = 3
        ElseIf optData3.Checked Then
            g_message = "分割表データは使えません。"
            GoTo Err1
        End If
        code = stat_makedata(code)
        If code = 1 Then
            Exit Sub
        End If
        ' For each pair of groups i < j, it counts the pairs where the value in i is below the
        ' value in j, and a tie adds 0.5. For example, group i = {1, 3} and group j = {2, 3} give
        ' 1 + 1 + 0 + 0.5 = 2.5.
        sj = 0
        For i = 0 To gs_varnumber - 2
            For j = i + 1 To gs_varnumber - 1
                m1 = 0
                For m2 = 0 To gs_recnumber(i) - 1
                    For k = 0 To gs_recnumber(j) - 1
                        If CDbl(gs_data(m2, i)) < CDbl(gs_data(k, j)) Then
                            m1 = m1 + 1
                        ElseIf CDbl(gs_data(m2, i)) = CDbl(gs_data(k, j)) Then
                            m1 = m1 + 0.5
                        End If
                    Next
                Next
                sj = sj + m1
            Next
        Next
        Dim rr, rr2, rr3 As Double
        rr = 0.0#
        rr2 = 0.0#
        rr3 = 0.0#
        For i = 0 To gs_varnumber - 1
            rr = rr + gs_recnumber(i)
            rr2 = rr2 + (gs_recnumber(i)) ^ 2
            rr3 = rr3 + (gs_recnumber(i)) ^ 3
        Next
        ' With N total values and group sizes n, the mean is (N² − Σn²)/4 and the variance is
        ' (N²(2N+3) − Σn²(2n+3))/72. For two groups of 2, N = 4: the mean is (16 − 8)/4 = 2 and
        ' the variance is (176 − 56)/72 ≈ 1.667.
        sm = (rr ^ 2 - rr2) / 4
        sv = rr ^ 2 * (2 * rr + 3) - (2 * rr3 + 3 * rr2)
        sv = sv / 72
        ' The continuity correction is 0.5 × gs_Yates, taken off the absolute deviation. If the
        ' deviation is smaller than the correction, z is clamped to zero on the next lines.
        z = (Math.Abs(sj - sm) - 0.5 * gs_Yates) / sv ^ 0.5
        If z < 0 Then
            z = 0.0#
        End If
        pt = Mutil.pnorm_dist(z)
        resprint("ヨンクヒール検定結果")
        resprint("")
        resprint("Ｊ統計値　　" & VB.Format(sj, g_dec))
        resprint("統計量平均　" & VB.Format(sm, g_dec))
        resprint("統計量分散　" & VB.Format(sv, g_dec))
        resprint("ｚ統計値　　" & VB.Format(z, g_dec))
        If gs_signif = 1 Then
            resprint("片側確率Ｐ　" & VB.Format(pt, g_dec))
        Else
            ' When gs_signif is not 1, the one-sided value is doubled for a two-sided P and capped
            ' at 1.
            pt = 2.0# * pt
            If pt > 1.0# Then
                pt = 1.0#
            End If
            resprint("両側確率Ｐ　" & VB.Format(pt, g_dec))
        End If
        resprint("有意水準α　" & VB.Format(gs_sigvalue))
        If pt < gs_sigvalue Then
            resprint("Ｐ＜αより、トレンドがあるといえる。")
        Else
            resprint("Ｐ≧αより、トレンドがあるといえない。")
        End If
        g_restextcaption = "Jonckheere 検定"
        ' Any existing result window is disposed, and a new one is created only after all resprint
        ' lines and the caption have been set.
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        Exit Sub
Err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' The work is delegated to a temporary frmSt_CBase, which gets the matching option and has its
    ''' cmdCont_Click called directly, then is disposed. cmdCont is disabled when optData3 is
    ''' chosen, so the Else branch stands for optData2 here.
    ''' </summary>
    Private Sub cmdCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCont.Click

        On Error GoTo Err1
        g_message = "処理できません。"

        Dim frm As New frmSt_CBase

        If optData1.Checked Then
            frm.optData1.Checked = True
        Else
            frm.optData2.Checked = True
        End If
        frm.cmdCont_Click(sender, e)
        frm.Dispose()

        Exit Sub
Err1:

        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Mantel-extension test on a table with gs_cat(0) ordered rows and exactly two columns of
    ''' counts in gs_catdata.
    ''' </summary>
    Private Sub cmdMantel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMantel.Click

        On Error GoTo Err1
        g_message = "処理できません。"
        Dim code As Integer
        If optData1.Checked Then
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo Err1
            End If
            code = 4
            code = stat_makedata(code)
            If code = 1 Then
                GoTo Err1
            End If
            code = 0
            Dim kasu As Integer = 1
            code = stat_setcategory(code, kasu)
            If code = 1 Then
                GoTo Err1
            End If
        ElseIf optData2.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo Err1
            End If
            code = 3
            code = stat_makedata(code)
            If code = 1 Then
                GoTo Err1
            End If
            code = stat_setcategory1()
            If code = 1 Then
                GoTo Err1
            End If
        Else
            ' With contingency data, the table is copied directly from gs_data: the rows come from
            ' the first variable's record count and the columns from the number of variables.
            ReDim gs_cat(1)
            code = 4
            code = stat_makedata(code)
            If code = 1 Then
                GoTo Err1
            End If
            gs_cat(0) = gs_recnumber(0)
            gs_cat(1) = gs_varnumber
            ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
            Dim m1 As Integer
            For m1 = 0 To gs_cat(0) - 1
                Dim m2 As Integer
                For m2 = 0 To gs_cat(1) - 1
                    gs_catdata(m1, m2) = gs_data(m1, m2)
                Next
            Next
        End If
        Dim i, j, k As Integer
        i = gs_cat(0)
        j = gs_cat(1)
        ' Only a two-column table is accepted; any other width is sent to the stratified odds
        ' test.
        If j <> 2 Then
            g_message = "２分類以外には使えません。複数の同時検定には対応していません。層別分轄表のオッズ検定を使って下さい。"
            GoTo Err1
        End If
        Dim var(gs_cat(0) - 1), sm, gosu As Double
        Dim z, mm1, vv2, vv, p As Double
        Dim allosu As Integer
        allosu = 0
        For k = 0 To gs_cat(0) - 1
            allosu = CType(allosu + CDbl(gs_catdata(k, 0)) + CDbl(gs_catdata(k, 1)), Integer)
        Next
        sm = 0.0#
        ' Each row's score is its midrank divided by the total count N. For row totals of 3 and 5
        ' (N = 8), row 0 gets (0 + 2)/8 = 0.25 and row 1 gets (3 + 3)/8 = 0.75.
        For k = 0 To gs_cat(0) - 1
            gosu = CDbl(gs_catdata(k, 0)) + CDbl(gs_catdata(k, 1))
            var(k) = (sm + (gosu + 1) / 2) / allosu
            sm = sm + gosu
        Next
        mm1 = 0.0#
        vv2 = 0.0#
        vv = 0.0#
        Dim ti1, ti2 As Double
        ti1 = 0.0#
        ti2 = 0.0#
        ' The statistic is the sum over rows of the column-1 count times the score. The sums also
        ' collect the column-1 total T1, the grand total N, and the Σ n·s and Σ n·s² values used
        ' for its null mean and variance.
        For k = 0 To gs_cat(0) - 1
            mm1 = mm1 + CDbl(gs_catdata(k, 1)) * var(k)
            vv2 = vv2 + (CDbl(gs_catdata(k, 0)) + CDbl(gs_catdata(k, 1))) * var(k)
            vv = vv + (CDbl(gs_catdata(k, 0)) + CDbl(gs_catdata(k, 1))) * var(k) ^ 2
            ti1 = ti1 + CType(gs_catdata(k, 1), Double)
            ti2 = ti2 + CDbl(gs_catdata(k, 0)) + CDbl(gs_catdata(k, 1))
        Next
        Dim mtekio, vtekio, tsuH As Double
        ' The mean is T1·Σns/N and the variance is T1(N−T1)/(N²(N−1))·(N·Σns² − (Σns)²).
        ' Continuing the example with column-1 counts of 1 and 4, the statistic is 3.25, the mean
        ' is 5·4.5/8 = 2.8125 and the variance is about 0.1256.
        mtekio = ti1 * vv2 / ti2
        vtekio = ti1 * (ti2 - ti1) / ti2 ^ 2 / (ti2 - 1) * (ti2 * vv - vv2 ^ 2)
        tsuH = Math.Abs(mm1 - mtekio) / vtekio ^ 0.5
        If tsuH < 0 Then
            tsuH = 0.0#
        End If
        p = Mutil.pnorm_dist(tsuH)
        resprint("Mantel-extension 検定結果")
        resprint("")
        resprint("M-ex統計量　" & VB.Format(mm1, g_dec))
        resprint("統計量平均　" & VB.Format(mtekio, g_dec))
        resprint("統計量分散　" & VB.Format(vtekio, g_dec))
        resprint("ｚ統計値　　" & VB.Format(tsuH, g_dec))
        If gs_signif = 1 Then
            resprint("片側確率Ｐ　" & VB.Format(p, g_dec))
        Else
            p = 2.0# * p
            If p > 1.0# Then
                p = 1.0#
            End If
            resprint("両側確率Ｐ　" & VB.Format(p, g_dec))
        End If
        resprint("有意水準α　" & VB.Format(gs_sigvalue))
        If p < gs_sigvalue Then
            resprint("Ｐ＜αより、トレンドがあるといえる。")
        Else
            resprint("Ｐ≧αより、トレンドがあるといえない。")
        End If
        resprint("注）得点の計算には順位を用いています。")
        g_restextcaption = "Mantel-extension 検定"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        Exit Sub
Err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' The contingency button is enabled for the first two data layouts and disabled for
    ''' contingency-table data.
    ''' </summary>
    Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
        cmdCont.Enabled = True
    End Sub

    Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
        cmdCont.Enabled = True
    End Sub

    Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged
        cmdCont.Enabled = False
    End Sub

    ''' <summary>
    ''' Computes the mean and the unbiased variance (Σx² − n·mean²)/(n−1) for both gdata columns
    ''' over gno rows. For the values 1, 2, 3 this gives mean 2 and variance 14/2 − 4·3/2 = 1. It
    ''' returns 0 on success, or 1 with g_message set.
    ''' </summary>
    Function smean() As Integer

        On Error GoTo Err1
        '平均と分散
        ReDim gmean(1)
        ReDim gvar(1)
        Dim gno2 As Integer
        Dim j, col As Integer
        Dim hks, hkss As Double
        Dim i As Integer
        For j = 0 To 1
            hks = 0.0#
            hkss = 0.0#
            For col = 0 To gno - 1
                hks = hks + gdata(col, j)
                hkss = hkss + gdata(col, j) ^ 2
            Next
            gno2 = gno
            Dim mbunsan, mbun As Double
            mbun = hks / gno2
            ' With fewer than two rows, the variance gets a fixed negative value instead of a
            ' division by n − 1 = 0.
            If gno2 >= 2 Then
                mbunsan = hkss / (gno2 - 1) - mbun ^ 2 * gno2 / (gno2 - 1)
            Else
                mbunsan = -9.99999999E+99
            End If
            gmean(j) = mbun
            gvar(j) = mbunsan
        Next
        Return (0)
Err1:
        i = 1
        g_message = "平均と分散の計算に問題があります。(smean)"
        Return (i)

    End Function


    ''' <summary>
    ''' Builds gdata for set_reg1. optData1 needs exactly two variables: the first becomes the
    ''' explanatory column 1 and the second the response column 0. optData2 stacks every group into
    ''' column 0, with its 1-based group number in column 1.
    ''' </summary>
    Private Sub cmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReg.Click

        On Error GoTo Err1
        g_message = "処理できません。"
        Dim code As Integer
        If optData1.Checked Then
            code = 4
            code = stat_makedata(code)
            If code = 1 Then
                GoTo Err1
            End If
            If gs_varnumber <> 2 Then
                g_message = "変数を2つ選んで下さい。"
                GoTo Err1
            End If
            gno = gs_recnumber(0)
            ReDim gdata(gno - 1, 1)
            Dim j, i As Integer
            ' Writing to column 1 − j swaps the two variables, so gs_data column 0 ends up as
            ' gdata column 1.
            For j = 0 To 1
                For i = 0 To gno - 1
                    gdata(i, 1 - j) = gs_data(i, j)
                Next
            Next
        ElseIf optData2.Checked Then
            code = 3
            code = stat_makedata(code)
            If code = 1 Then
                GoTo Err1
            End If
            ' For example, groups of sizes 2 and 3 give gno = 5 and explanatory values 1, 1, 2, 2,
            ' 2.
            gno = 0
            Dim j As Integer
            For j = 0 To gs_varnumber - 1
                gno = gno + gs_recnumber(j)
            Next
            ReDim gdata(gno - 1, 1)
            Dim k As Integer
            k = 0
            For j = 0 To gs_varnumber - 1
                Dim i As Integer
                For i = 0 To gs_recnumber(j) - 1
                    gdata(k, 0) = gs_data(i, j)
                    gdata(k, 1) = j + 1
                    k = k + 1
                Next
            Next

        ElseIf optData1.Checked = False Then
            g_message = "先頭列で群分けのデータ以外使えません。"
            GoTo Err1
        End If
        Dim code2 As Integer
        ' A failure in smean returns here without showing its message.
        code2 = smean()
        If code2 = 1 Then
            Return
        End If
        code2 = set_reg1()
        If code2 = 1 Then
            GoTo Err1
        End If
        resprint("回帰分析によるトレンドの検定結果")
        resprint("")
        If optData1.Checked Then
            ' When b is negative, the "+" is left out, because the formatted number already
            ' carries its minus sign.
            If b >= 0 Then
                resprint("回帰式　　　" & gs_varname(1) & " = " & VB.Format(a, g_dec) & "*" & gs_varname(0) & "+" & VB.Format(b, g_dec))
            Else
                resprint("回帰式　　　" & gs_varname(1) & " = " & VB.Format(a, g_dec) & "*" & gs_varname(0) & VB.Format(b, g_dec))
            End If
        Else
            If b >= 0 Then
                resprint("回帰式　　　変数 = " & VB.Format(a, g_dec) & "*Ival+" & VB.Format(b, g_dec))
            Else
                resprint("回帰式　　　変数 = " & VB.Format(a, g_dec) & "*Ival" & VB.Format(b, g_dec))
            End If
        End If
        resprint("重相関係数　" & VB.Format(rxy, g_dec))
        resprint("寄与率　　　" & VB.Format(rxy ^ 2, g_dec))
        resprint("")
        resprint("ｔ統計値　　" & VB.Format(ta, g_dec))
        If gs_signif = 1 Then
            resprint("片側確率Ｐ　" & VB.Format(pra, g_dec))
        Else
            ' The two-sided probability is the one-sided pra doubled.
            pra = 2.0# * pra
            resprint("両側確率Ｐ　" & VB.Format(pra, g_dec))
        End If
        resprint("有意水準α　" & VB.Format(gs_sigvalue))
        If pra < gs_sigvalue Then
            resprint("Ｐ＜αより、トレンドがあるといえる。")
        Else
            resprint("Ｐ≧αより、トレンドがあるといえない。")
        End If
        resprint("")
        resprint("注）回帰分析の目的変数は変数、")
        resprint("　　説明変数は先頭列の数値またはIval（=1,2,3,…）の値です。")
        g_restextcaption = "回帰分析による検定"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        Exit Sub
Err1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Fits the response column 0 on column 1 by least squares and tests the slope with n − 2
    ''' degrees of freedom. It needs more than two rows, so smean's fallback variance for fewer than
    ''' two rows never reaches these formulas here.
    ''' </summary>
    Private Function set_reg1() As Integer
        On Error GoTo Err1
        Dim gno2 As Integer
        gno2 = gno
        If gno2 <= 2 Then
            g_message = "データ数が少なすぎます。"
            GoTo Err1
        End If
        Dim j, i As Integer
        Dim s As Double
        s = 0.0#
        For i = 0 To gno2 - 1
            s = s + gdata(i, 0) * gdata(i, 1)
        Next
        ' The sample covariance (Σxy/n − mean0·mean1)·n/(n−1) is divided by both standard
        ' deviations to give Pearson r. For x = 1, 2, 3 and y = 2, 4, 6 this gives covariance 2
        ' and r = 1.
        rxy = (s / gno2 - gmean(0) * gmean(1)) * gno2 / (gno2 - 1)
        rxy = rxy / gvar(0) ^ 0.5 / gvar(1) ^ 0.5
        ' The slope is r·sqrt(var0/var1) and the line passes through the means; the example gives
        ' a = 2 and b = 0.
        a = rxy * (gvar(0) / gvar(1)) ^ 0.5
        b = gmean(0) - a * gmean(1)
        ReDim ydata(gno2 - 1)
        Dim SE As Double
        SE = 0.0#
        ' ydata holds the fitted values, and SE accumulates the residual sum of squares.
        For i = 0 To gno2 - 1
            ydata(i) = a * gdata(i, 1) + b
            SE = SE + (gdata(i, 0) - ydata(i)) ^ 2
        Next
        ' The slope's standard error is sqrt(SE/(n−2) / ((n−1)·var1)). The intercept's standard
        ' error also adds the 1/n + mean1²/Sxx term.
        ta = Math.Abs(a) / (SE / (gno2 - 2) / (gno2 - 1) / gvar(1)) ^ 0.5
        tb = Math.Abs(b) / (SE / (gno2 - 2) * (1 / gno2 + (gmean(1)) ^ 2 / (gno2 - 1) / gvar(1))) ^ 0.5
        fval = (ta) ^ 2
        prf = Mutil.pf_dist(1, gno2 - 2, fval)
        pra = Mutil.pt_dist(gno2 - 2, ta)
        prb = Mutil.pt_dist(gno2 - 2, tb)
        Return (0)
Err1:
        Return (1)
    End Function

End Class
