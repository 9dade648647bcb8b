' Provides an MDI child window for incidence analysis, with three tests. The first tests each
' group's incidence rate against a reference rate and gives exact Poisson confidence limits. The
' second compares the incidence rates of two groups, and the third compares two incidence
' proportions. Each test handler calls stat_makedata to fill the shared gs_* arrays, with the
' input layout chosen by rdbData1 (per-record columns) or the other option (pre-aggregated
' totals), computes its statistics and writes labels and values into the shared g_resgriddata
' table. It then disposes any open frmResultGrid and creates a new one. The example-layout buttons
' fill the same table with sample data, and the explanation button sends text through resprint to
' a frmResultText window.
Option Compare Text
Public Class frmM_ARate
    ''' <summary>
    ''' Attaches the form to the shared MDI analysis window and shows it at once, so creating an
    ''' instance is enough to open it.
    ''' </summary>
    Public Sub New()

        ''この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        MdiParent = g_frmMDIAnalysis
        Me.Show()

    End Sub

    ''' <summary>
    ''' Clears the shared reference on disposal, so g_frmM_ARate is Nothing rather than pointing at
    ''' a disposed form.
    ''' </summary>
    Private Sub frmM_ARate_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmM_ARate = Nothing
    End Sub

    ''' <summary>
    ''' Places the window at the top of the parent, 25 pixels in from its right edge; a 1200-wide
    ''' parent and a 400-wide form give Left = 775.
    ''' </summary>
    Private Sub frmM_ARate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' Each click stores a new frmSt_Set in g_frmSt_Set, replacing whatever reference was held
        ' before.
        g_frmSt_Set = New frmSt_Set()
    End Sub

    ''' <summary>
    ''' Tests each selected group's incidence rate against the reference rate typed in txtARate0
    ''' with a mid-p Poisson test, and gives chi-square-based exact confidence limits for each rate.
    ''' </summary>
    Private Sub cmdTest1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest1.Click
        ' Any runtime error, including one while evaluating the reference rate, jumps to L1 and
        ' shows the generic g_message set on the next line.
        On Error GoTo L1
        g_message = "罹患率の検定と推定に問題があります。"

        Dim l As Integer
        Dim eps As String
        Dim errp As Integer, varnum2 As Integer
        Dim ARate0 As Double

        ' An empty box means a reference rate of 0; otherwise the text is passed through set_expr
        ' and the result is evaluated by valexp.
        If (txtARate0.Text = "") Then
            ARate0 = 0
        Else
            eps = txtARate0.Text
            eps = set_expr(eps)
            ARate0 = valexp(0, eps)
        End If

        Dim ARate() As Double
        Dim DL() As Double
        Dim DU() As Double
        Dim Num() As Integer
        Dim Sum() As Double
        Dim Prob() As Double
        Dim vname() As String

        ' Per-record layout (dataform 5): variables come in pairs, column 2k holding an event flag
        ' and column 2k+1 the observation time, so the group count is half the variable count and
        ' integer division ignores an unpaired last column.
        If rdbData1.Checked = True Then
            Dim dataform As Integer
            dataform = 5
            errp = stat_makedata(dataform)
            If errp = 1 Then GoTo L1
            varnum2 = gs_varnumber \ 2
            ReDim ARate(varnum2 - 1)
            ReDim DL(varnum2 - 1)
            ReDim DU(varnum2 - 1)
            ReDim Num(varnum2 - 1)
            ReDim Sum(varnum2 - 1)
            ReDim Prob(varnum2 - 1)
            Dim d As Double, df As Integer
            ReDim vname(varnum2 - 1)

            ' For each pair, counts records whose flag equals exactly 1 and adds every record's
            ' time whatever its flag; the sample layout's first pair (flags 1, 0; times 15, 16)
            ' gives Num = 1, Sum = 31 and a rate of about 0.0323.
            For k As Integer = 0 To varnum2 - 1
                vname(k) = gs_varname(2 * k)
                Num(k) = 0
                Sum(k) = 0
                For l = 0 To gs_recnumber(2 * k) - 1
                    If gs_data(l, 2 * k) = 1 Then Num(k) = Num(k) + 1
                    Sum(k) = Sum(k) + gs_data(l, 2 * k + 1)
                Next l
                ' Sum is Double, so a zero total time yields Infinity or NaN here instead of an
                ' exception, and those values reach the grid.
                ARate(k) = Num(k) / Sum(k)

                ' Upper mid-p value of a Poisson count with mean ARate0·Sum: one minus every
                ' probability below Num and minus half the probability at Num. With Num = 1, Sum =
                ' 10 and ARate0 = 0.29 the mean is 2.9, so Prob ≈ 1 − 0.055 − 0.5·0.160 ≈ 0.865.
                Prob(k) = 1 - ((1 / 2) * ((ARate0 * Sum(k)) ^ Num(k)) / fact(Num(k))) * Math.Exp(-ARate0 * Sum(k))
                For l = 0 To Num(k) - 1
                    Prob(k) = Prob(k) - (((ARate0 * Sum(k)) ^ l) / fact(l)) * Math.Exp(-ARate0 * Sum(k))
                Next l

                ' Exact Poisson limits from the chi-square distribution: the lower limit uses
                ' 2·Num degrees of freedom and the upper 2·Num + 2, each value halved and divided
                ' by total time to turn a count into a rate. The probabilities passed are 1 −
                ' gs_sigvalue/2 and gs_sigvalue/2, so the width follows the shared significance
                ' level.
                df = 2 * Num(k)
                d = 1 - gs_sigvalue / 2
                DL(k) = vchi2_dist(df, d) / 2 / Sum(k)
                df = 2 * Num(k) + 2
                d = gs_sigvalue / 2
                DU(k) = vchi2_dist(df, d) / 2 / Sum(k)

            Next k

        Else
            ' Aggregated layout (dataform 4): each variable is one group, with its event count in
            ' row 0 and its total time in row 1; the sample of 11 events over 23522 time units
            ' gives a rate of about 0.000468.
            Dim dataform As Integer
            dataform = 4
            errp = stat_makedata(dataform)
            If errp = 1 Then GoTo L1
            varnum2 = gs_varnumber
            ReDim ARate(varnum2 - 1)
            ReDim DL(varnum2 - 1)
            ReDim DU(varnum2 - 1)
            ReDim Num(varnum2 - 1)
            ReDim Sum(varnum2 - 1)
            ReDim Prob(varnum2 - 1)
            Dim d As Double, df As Integer
            ReDim vname(varnum2 - 1)

            For k As Integer = 0 To varnum2 - 1
                vname(k) = gs_varname(k)
                Num(k) = gs_data(0, k)
                Sum(k) = gs_data(1, k)
                ARate(k) = Num(k) / Sum(k)
                ' Same mid-p value and limits as the per-record branch; only the source of Num and
                ' Sum differs.
                Prob(k) = 1 - ((1 / 2) * ((ARate0 * Sum(k)) ^ Num(k)) / fact(Num(k))) * Math.Exp(-ARate0 * Sum(k))
                For l = 0 To Num(k) - 1
                    Prob(k) = Prob(k) - (((ARate0 * Sum(k)) ^ l) / fact(l)) * Math.Exp(-ARate0 * Sum(k))
                Next l
                df = 2 * Num(k)
                d = 1 - gs_sigvalue / 2
                DL(k) = vchi2_dist(df, d) / 2 / Sum(k)
                df = 2 * Num(k) + 2
                d = gs_sigvalue / 2
                DU(k) = vchi2_dist(df, d) / 2 / Sum(k)
            Next k
        End If

        ' The result table has rows 0 to 7 and columns 0 to varnum2: column 0 holds row labels and
        ' column k + 1 holds group k, with rates and limits multiplied by 100 for display as
        ' percentages.
        g_resgridrow = 7
        g_resgridcol = varnum2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "罹患率"
        g_resgriddata(1, 0) = "発生数"
        g_resgriddata(2, 0) = "時間計"
        g_resgriddata(3, 0) = "推定罹患率(%)"
        g_resgriddata(4, 0) = "比較罹患率(%)"
        g_resgriddata(5, 0) = "両側確率"
        g_resgriddata(6, 0) = "2.5%信頼下限(%)"
        g_resgriddata(7, 0) = "2.5%信頼上限(%)"

        For k As Integer = 0 To varnum2 - 1
            g_resgriddata(0, k + 1) = vname(k)
            g_resgriddata(1, k + 1) = Num(k)
            g_resgriddata(2, k + 1) = Sum(k)
            g_resgriddata(3, k + 1) = ARate(k) * 100
            g_resgriddata(4, k + 1) = ARate0 * 100
            ' The two-sided probability is taken as twice the smaller of the upper mid-p value from
            ' above and the lower mid-p value (1 - upper). In the example above it is about 0.269.
            g_resgriddata(5, k + 1) = 2 * Math.Min(Prob(k), 1 - Prob(k))
            g_resgriddata(6, k + 1) = DL(k) * 100
            g_resgriddata(7, k + 1) = DU(k) * 100
        Next k

        g_resgridcaption = "母罹患率の推測"
        ' The old result window is disposed and a new one created only after every g_resgrid*
        ' value has been set.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(3, 1, g_resgridrow, g_resgridcol, "0.0000")
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Compares the incidence rates of exactly two groups with a normal test of their difference, a
    ''' Wald interval for the difference and a log-scale interval for the ratio; group 0 is the
    ''' first selected group, so differences and ratios read as group 0 against group 1.
    ''' </summary>
    Private Sub cmdTest2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest2.Click
        On Error GoTo L1
        g_message = "罹患率の検定と推定に問題があります。"

        Dim l As Integer
        Dim dataform As Integer
        Dim errp As Integer, varnum2 As Integer
        Dim ARate() As Double
        Dim num() As Integer
        Dim sum() As Double
        Dim Astat As Double
        Dim A_Low As Double
        Dim A_Up As Double
        Dim Prob As Double
        Dim vname() As String

        If rdbData1.Checked = True Then
            dataform = 5
            errp = stat_makedata(dataform)
            If errp = 1 Then GoTo L1
            varnum2 = gs_varnumber \ 2
            ' A group count other than two replaces the generic message and stops before any array
            ' is sized.
            If varnum2 <> 2 Then
                g_message = "2つの群を選択して下さい。"
                GoTo L1
            End If
            ReDim ARate(varnum2 - 1)
            ReDim num(varnum2 - 1)
            ReDim sum(varnum2 - 1)
            ReDim vname(varnum2 - 1)

            For k As Integer = 0 To varnum2 - 1
                vname(k) = gs_varname(2 * k)
                num(k) = 0
                sum(k) = 0
                For l = 0 To gs_recnumber(2 * k) - 1
                    If gs_data(l, 2 * k) = 1 Then num(k) = num(k) + 1
                    sum(k) = sum(k) + gs_data(l, 2 * k + 1)
                Next l
                ARate(k) = num(k) / sum(k)
            Next k

        Else
            dataform = 4
            errp = stat_makedata(dataform)
            If errp = 1 Then GoTo L1
            varnum2 = gs_varnumber
            If varnum2 <> 2 Then
                g_message = "2つの群を選択して下さい。"
                GoTo L1
            End If
            ReDim ARate(varnum2 - 1)
            ReDim num(varnum2 - 1)
            ReDim sum(varnum2 - 1)
            ReDim vname(varnum2 - 1)

            For k As Integer = 0 To varnum2 - 1
                vname(k) = gs_varname(k)
                num(k) = gs_data(0, k)
                sum(k) = gs_data(1, k)
                ARate(k) = num(k) / sum(k)
            Next k
        End If

        Dim u As Double, R_Low, R_Up As Double
        Dim ver As Double, varlog As Double
        Dim R_LogLow, R_LogUp As Double

        ' The difference is divided by the square root of (Num0 + Num1)/(Sum0·Sum1). With the
        ' two-group sample (11/23522 and 18/25432) the rates are about 0.000468 and 0.000708, the
        ' denominator is about 0.000220 and Astat is about −1.09; only its absolute value reaches
        ' pnorm_dist.
        Astat = (ARate(0) - ARate(1)) / (((num(0) + num(1)) / sum(0) / sum(1)) ^ (1 / 2))
        u = Math.Abs(Astat)
        Prob = pnorm_dist(u)

        ' Difference limits use z = vnorm_dist(gs_sigvalue/2) times the square root of Rate0/Sum0
        ' + Rate1/Sum1, the Poisson variance of each rate.
        A_Low = ARate(0) - ARate(1) - vnorm_dist(gs_sigvalue / 2) * (((ARate(0) / sum(0)) + (ARate(1) / sum(1))) ^ (1 / 2))
        A_Up = ARate(0) - ARate(1) + vnorm_dist(gs_sigvalue / 2) * (((ARate(0) / sum(0)) + (ARate(1) / sum(1))) ^ (1 / 2))
        ver = (num(0) + num(1)) * sum(0) / (sum(0) + sum(1))
        varlog = (num(0) + num(1)) * sum(0) * sum(1) / ((sum(0) + sum(1)) ^ 2)
        ' Ratio limits are built on the log scale with standard error √(1/Num0 + 1/Num1) and then
        ' exponentiated, so they are not symmetric about the ratio; in the sample this error is
        ' √(1/11 + 1/18) ≈ 0.383. A zero count turns the error or the log into an infinity instead
        ' of raising an error.
        R_LogLow = Math.Log(ARate(0) / ARate(1)) - vnorm_dist(gs_sigvalue / 2) * (((1 / num(0)) + (1 / num(1))) ^ (1 / 2))
        R_LogUp = Math.Log(ARate(0) / ARate(1)) + vnorm_dist(gs_sigvalue / 2) * (((1 / num(0)) + (1 / num(1))) ^ (1 / 2))

        R_Low = Math.Exp(R_LogLow)
        R_Up = Math.Exp(R_LogUp)

        ' Rows 0 to 8 and columns 0 to 2. Rows with a single value (probability, difference,
        ' ratio) fill column 1 only, and interval rows put the lower limit in column 1 and the
        ' upper limit in column 2.
        g_resgridrow = 8
        g_resgridcol = 2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = vname(0)
        g_resgriddata(0, 2) = vname(1)
        g_resgriddata(0, 0) = "罹患率比較"
        g_resgriddata(1, 0) = "発生数"
        g_resgriddata(2, 0) = "時間計"
        g_resgriddata(3, 0) = "推定罹患率(%)"
        g_resgriddata(4, 0) = "比較検定確率"
        g_resgriddata(5, 0) = "罹患率の差(%)"
        g_resgriddata(6, 0) = " 2.5%下限上限(%)"
        g_resgriddata(7, 0) = "罹患率の比"
        g_resgriddata(8, 0) = " 2.5%下限上限"

        g_resgriddata(1, 1) = num(0)
        g_resgriddata(1, 2) = num(1)
        g_resgriddata(2, 1) = sum(0)
        g_resgriddata(2, 2) = sum(1)
        g_resgriddata(3, 1) = ARate(0) * 100
        g_resgriddata(3, 2) = ARate(1) * 100
        g_resgriddata(4, 1) = Prob
        g_resgriddata(5, 1) = (ARate(0) - ARate(1)) * 100
        g_resgriddata(6, 1) = A_Low * 100
        g_resgriddata(6, 2) = A_Up * 100
        g_resgriddata(7, 1) = ARate(0) / ARate(1)
        g_resgriddata(8, 1) = R_Low
        g_resgriddata(8, 2) = R_Up

        g_resgridcaption = "罹患率の比較"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(3, 1, g_resgridrow, g_resgridcol, "0.0000")
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Writes example input layouts for the rate tests into the result grid, chosen by the layout
    ''' radio button: paired event/time columns per record, or three groups of event counts and
    ''' total times.
    ''' </summary>
    Private Sub cmdDForm1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDForm1.Click
        On Error GoTo L0
        g_message = "データ形式の出力に問題があります。"

        If rdbData1.Checked = True Then
            g_resgridrow = 10
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "発生1"
            g_resgriddata(0, 2) = "時間1"
            g_resgriddata(0, 3) = "発生2"
            g_resgriddata(0, 4) = "時間2"
            For i As Integer = 1 To 10
                g_resgriddata(i, 0) = i
            Next

            ' Only records 1 and 2 carry values; rows 3 to 10 are set to empty strings so the
            ' example shows blank record slots.
            g_resgriddata(1, 1) = 1
            g_resgriddata(1, 2) = 15
            g_resgriddata(1, 3) = 0
            g_resgriddata(1, 4) = 14
            g_resgriddata(2, 1) = 0
            g_resgriddata(2, 2) = 16
            g_resgriddata(2, 3) = 0
            g_resgriddata(2, 4) = 13
            For i As Integer = 3 To 10
                For j As Integer = 1 To 4
                    g_resgriddata(i, j) = ""
                Next j
            Next i

            g_resgridcaption = "データから形式"
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid()
        Else
            g_resgridrow = 2
            g_resgridcol = 3
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "群1"
            g_resgriddata(0, 2) = "群2"
            g_resgriddata(0, 3) = "群3"
            g_resgriddata(1, 0) = "発生数"
            g_resgriddata(2, 0) = "時間計"

            g_resgriddata(1, 1) = 11
            g_resgriddata(2, 1) = 23522
            g_resgriddata(1, 2) = 18
            g_resgriddata(2, 2) = 25432
            g_resgriddata(1, 3) = 25
            g_resgriddata(2, 3) = 21256

            g_resgridcaption = "集計データから様式"
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid()
        End If
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Same per-record example as cmdDForm1_Click, but the aggregated example has only two groups,
    ''' matching the exactly-two-group check in the rate comparison.
    ''' </summary>
    Private Sub cmdDForm2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDForm2.Click
        On Error GoTo L0
        g_message = "データ形式の出力に問題があります。"

        If rdbData1.Checked = True Then
            g_resgridrow = 10
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "発生1"
            g_resgriddata(0, 2) = "時間1"
            g_resgriddata(0, 3) = "発生2"
            g_resgriddata(0, 4) = "時間2"
            For i As Integer = 1 To 10
                g_resgriddata(i, 0) = i
            Next

            g_resgriddata(1, 1) = 1
            g_resgriddata(1, 2) = 15
            g_resgriddata(1, 3) = 0
            g_resgriddata(1, 4) = 14
            g_resgriddata(2, 1) = 0
            g_resgriddata(2, 2) = 16
            g_resgriddata(2, 3) = 0
            g_resgriddata(2, 4) = 13
            For i As Integer = 3 To 10
                For j As Integer = 1 To 4
                    g_resgriddata(i, j) = ""
                Next j
            Next i

            g_resgridcaption = "データから形式"
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid()
        Else
            g_resgridrow = 2
            g_resgridcol = 2
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "群1"
            g_resgriddata(0, 2) = "群2"
            g_resgriddata(1, 0) = "発生数"
            g_resgriddata(2, 0) = "時間計"

            g_resgriddata(1, 1) = 11
            g_resgriddata(2, 1) = 23522
            g_resgriddata(1, 2) = 18
            g_resgriddata(2, 2) = 25432

            g_resgridcaption = "集計データから形式"
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid()
        End If
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Example layouts for the proportion comparison: per-record columns of 0/1 event flags with
    ''' one column per group, or aggregated event counts with numbers of subjects.
    ''' </summary>
    Private Sub txtDForm3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtDForm3.Click
        On Error GoTo L0
        g_message = "データ形式の出力に問題があります。"

        If rdbData1.Checked = True Then
            g_resgridrow = 10
            g_resgridcol = 2
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "発生1"
            g_resgriddata(0, 2) = "発生2"
            For i As Integer = 1 To 10
                g_resgriddata(i, 0) = i
            Next

            ' Each column has one record flagged 1 among its four filled records, the value the
            ' proportion test counts as an event.
            g_resgriddata(1, 1) = 1
            g_resgriddata(1, 2) = 0
            g_resgriddata(2, 1) = 0
            g_resgriddata(2, 2) = 0
            g_resgriddata(3, 1) = 0
            g_resgriddata(3, 2) = 1
            g_resgriddata(4, 1) = 0
            g_resgriddata(4, 2) = 0
            For i As Integer = 5 To 10
                For j As Integer = 1 To 2
                    g_resgriddata(i, j) = ""
                Next j
            Next i

            g_resgridcaption = "データから形式"
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid()
        Else
            g_resgridrow = 2
            g_resgridcol = 2
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "群1"
            g_resgriddata(0, 2) = "群2"
            g_resgriddata(1, 0) = "発生数"
            g_resgriddata(2, 0) = "対象数"

            g_resgriddata(1, 1) = 138
            g_resgriddata(2, 1) = 1916
            g_resgriddata(1, 2) = 188
            g_resgriddata(2, 2) = 1921

            g_resgridcaption = "集計データから形式"
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid()
        End If
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Compares two incidence proportions with a continuity-corrected normal test using the pooled
    ''' proportion, a Wald interval for the difference and a log-scale interval for the ratio.
    ''' </summary>
    Private Sub txtTest3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTest3.Click
        On Error GoTo L1
        g_message = "罹患率の検定と推定に問題があります。"

        Dim l As Integer
        Dim dataform As Integer
        Dim errp As Integer, varnum2 As Integer
        Dim ARate() As Double
        Dim num() As Integer
        Dim sum() As Double
        Dim Astat As Double, ntotal As Double
        Dim A_Low As Double
        Dim A_Up As Double
        Dim Prob As Double
        Dim vname() As String

        ' Per-record layout (dataform 3): each variable is one group, its record count is the
        ' denominator and records equal to 1 are the events.
        If rdbData1.Checked = True Then
            dataform = 3
            errp = stat_makedata(dataform)
            If errp = 1 Then GoTo L1
            varnum2 = gs_varnumber
            If varnum2 <> 2 Then
                g_message = "2つの群を選択して下さい。"
                GoTo L1
            End If
            ReDim ARate(varnum2 - 1)
            ReDim num(varnum2 - 1)
            ReDim sum(varnum2 - 1)
            ReDim vname(varnum2 - 1)

            For k As Integer = 0 To varnum2 - 1
                vname(k) = gs_varname(k)
                sum(k) = gs_recnumber(k)
                num(k) = 0
                For l = 0 To gs_recnumber(k) - 1
                    If gs_data(l, k) = 1 Then num(k) = num(k) + 1
                Next l
                ARate(k) = num(k) / sum(k)
            Next k

        Else
            ' The aggregated input uses the same dataform 4 as the rate tests, but row 1 is read
            ' as a number of subjects rather than a total time.
            dataform = 4
            errp = stat_makedata(dataform)
            If errp = 1 Then GoTo L1
            varnum2 = gs_varnumber
            If varnum2 <> 2 Then
                g_message = "2つの群を選択して下さい。"
                GoTo L1
            End If
            ReDim ARate(varnum2 - 1)
            ReDim num(varnum2 - 1)
            ReDim sum(varnum2 - 1)
            ReDim vname(varnum2 - 1)

            For k As Integer = 0 To varnum2 - 1
                vname(k) = gs_varname(k)
                num(k) = gs_data(0, k)
                sum(k) = gs_data(1, k)
                ARate(k) = num(k) / sum(k)
            Next k
        End If

        Dim u As Double, R_Low, R_Up As Double
        Dim vex As Double
        Dim R_LogLow, R_LogUp As Double

        ' Pooled proportion over both groups. The statistic subtracts half of (1/n0 + 1/n1) from
        ' the absolute difference as a continuity correction. With the sample 138/1916 and
        ' 188/1921, the proportions are 0.0720 and 0.0979, the pooled value is 0.0850, the
        ' correction is 0.00052 and Astat ≈ 0.0253 / 0.0090 ≈ 2.81. If the correction exceeds the
        ' difference, Astat goes negative and u takes its absolute value.
        ntotal = (num(0) + num(1)) / (sum(0) + sum(1))
        Astat = (Math.Abs(ARate(0) - ARate(1)) _
            - ((1 / sum(0)) + (1 / sum(1))) / 2) / ((ntotal * (1 - ntotal) _
            * ((1 / sum(0)) + (1 / sum(1)))) ^ (1 / 2))
        u = Math.Abs(Astat)
        Prob = pnorm_dist(u)

        ' Difference limits use each group's own binomial variance p(1 − p)/n rather than the
        ' pooled value used by the test.
        A_Low = ARate(0) - ARate(1) _
            - vnorm_dist(gs_sigvalue / 2) * ((ARate(0) * (1 - ARate(0)) / sum(0) _
            + ARate(1) * (1 - ARate(1)) / sum(1)) ^ (1 / 2))
        A_Up = ARate(0) - ARate(1) _
            + vnorm_dist(gs_sigvalue / 2) * ((ARate(0) * (1 - ARate(0)) / sum(0) _
            + ARate(1) * (1 - ARate(1)) / sum(1)) ^ (1 / 2))

        ' Standard error of the log ratio of proportions, √((1 − p0)/(n0·p0) + (1 − p1)/(n1·p1));
        ' with the sample values it is about 0.107, around a ratio of about 0.736.
        vex = ((1 - ARate(0)) / (sum(0) * ARate(0)) + (1 - ARate(1)) / (sum(1) * ARate(1))) ^ (1 / 2)
        R_LogLow = Math.Log(ARate(0) / ARate(1)) - vnorm_dist(gs_sigvalue / 2) * vex
        R_LogUp = Math.Log(ARate(0) / ARate(1)) + vnorm_dist(gs_sigvalue / 2) * vex

        R_Low = Math.Exp(R_LogLow)
        R_Up = Math.Exp(R_LogUp)

        ' Same 9-by-3 grid shape as the rate comparison, with subject counts and proportions in
        ' place of times and rates.
        g_resgridrow = 8
        g_resgridcol = 2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = vname(0)
        g_resgriddata(0, 2) = vname(1)
        g_resgriddata(0, 0) = "罹患割合比較"
        g_resgriddata(1, 0) = "発生数"
        g_resgriddata(2, 0) = "対象数"
        g_resgriddata(3, 0) = "推定罹患割合(%)"
        g_resgriddata(4, 0) = "比較検定確率"
        g_resgriddata(5, 0) = "罹患割合の差(%)"
        g_resgriddata(6, 0) = " 2.5%下限上限(%)"
        g_resgriddata(7, 0) = "罹患割合の比"
        g_resgriddata(8, 0) = " 2.5%下限上限"

        g_resgriddata(1, 1) = num(0)
        g_resgriddata(1, 2) = num(1)
        g_resgriddata(2, 1) = sum(0)
        g_resgriddata(2, 2) = sum(1)
        g_resgriddata(3, 1) = ARate(0) * 100
        g_resgriddata(3, 2) = ARate(1) * 100
        g_resgriddata(4, 1) = Prob
        g_resgriddata(5, 1) = (ARate(0) - ARate(1)) * 100
        g_resgriddata(6, 1) = A_Low * 100
        g_resgriddata(6, 2) = A_Up * 100
        g_resgriddata(7, 1) = ARate(0) / ARate(1)
        g_resgriddata(8, 1) = R_Low
        g_resgriddata(8, 2) = R_Up

        g_resgridcaption = "罹患割合の比較"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(3, 1, g_resgridrow, g_resgridcol, "0.0000")
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Writes the explanatory lines one at a time through resprint, with an empty line after the
    ''' title, then replaces any open text result window with a new 520 by 300 one captioned from
    ''' g_restextcaption.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExplain.Click
        Dim space As String
        space = "罹患率と罹患割合について"
        resprint(space)
        space = ""
        resprint(space)
        space = "罹患率は発生数を各個体の観測期間の合計で割った値です。"
        resprint(space)
        space = "罹患割合は発生数を観察対象数で割った値です。"
        resprint(space)
        space = "データ形式のラジオボタンの選択状況で、「データ形式」の出力が変わります。"
        resprint(space)
        space = "近似の種類によって検定と推定の結果が少し異なることがあります。"
        resprint(space)
        space = "近似の詳細は総合マニュアルでお確かめ下さい。"
        resprint(space)
        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText()
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
    End Sub

End Class
