' A sample-size calculator window with six buttons. Each reads the shared significance level (and,
' for tests, the shared beta field) plus its own two expression fields, computes the required n
' with a normal-approximation formula, and prints the inputs, formula and n through resprint. Each
' expression is converted by set_expr followed by valexp(0, ...). Each handler sets g_message
' before any work, so its On Error jump reports a handler-specific text. Each handler ends by
' setting g_restextcaption and recreating g_frmResultText, and the form clears g_frmSt_Num when
' disposed.
Option Strict Off
Option Explicit On
Friend Class frmSt_Num
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clearing the global means it no longer refers to a disposed form once this window is closed.
    ''' </summary>
    Private Sub frmSt_Num_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmSt_Num = Nothing
    End Sub

    Private Sub frmSt_Num_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Pins the form to the top right of the analysis window with a 25-pixel margin, e.g. an
        ' analysis width of 1200 and a form width of 400 give Left = 775.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdERatio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdERatio.Click
        ' Only runtime errors reach L0. Double division by zero yields Infinity rather than an
        ' error, so a zero range or difference prints an infinite n instead of showing the
        ' message.
        On Error GoTo L0
        g_message = "母比率の推定に問題があります。"
        Dim E_Ratio, E_PDev, expr As String
        Dim rate, halfd, samp As Double
        Dim alpha As Double
        Dim tmp As Double
        ' Val returns 0 for text that is not a number, so a bad entry does not raise an error
        ' here.
        alpha = Val(txtAlpha.Text)
        Dim Z_a_half As Double
        Dim hlf_a As Double
        ' The significance level is split for a two-sided interval, e.g. 0.05 becomes 0.025. Beta
        ' is passed unhalved in the test handlers.
        hlf_a = alpha / 2
        Z_a_half = vnorm_dist(hlf_a)
        E_Ratio = set_expr(txtERatio.Text)
        rate = valexp(0, E_Ratio)
        E_PDev = set_expr(txtEPDev.Text)
        halfd = valexp(0, E_PDev)
        ' With a Z(a/2) of 2, p = 0.2 and d = 0.1, this gives 4 * 0.16 / 0.01 = 64.
        samp = Z_a_half ^ 2 * rate * (1.0# - rate) / halfd ^ 2

        resprint("標本数の決定結果")
        resprint("　目的：母比率の推定")
        resprint("　母比率(p)　　　 " & Format(rate, g_dec))
        resprint("　比率範囲(±d)　 " & Format(halfd, g_dec))
        resprint("　有意水準(a)　　 " & Format(alpha, "0.000"))
        resprint("　公式：n≧Z(a/2)^2*p*(1-p)/d^2")
        ' The result is rounded up to the next whole number, so 384.16 prints as 385.
        resprint("　必要標本数(n)   " & Format(Math.Ceiling(samp), "0"))
        g_restextcaption = "標本数の決定"
        ' Any previous result window is disposed before the new one is created. The caption and
        ' printed lines are all set before that point.
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText() : g_frmResultText.Width = 520 : g_frmResultText.Height = 200
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdTRatio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTRatio.Click
        On Error GoTo L0
        g_message = "母比率の検定に問題があります。"
        Dim tRatio1, tRatio2, expr As String
        Dim rate1, rate2, xx, s1, s2, ss, samp As Double
        Dim alpha As Double
        Dim beta As Double
        alpha = Val(txtAlpha.Text)
        beta = Val(txtBeta.Text)
        Dim Z_a_half, Z_b As Double
        Dim hlf_a As Double
        hlf_a = alpha / 2
        Z_a_half = vnorm_dist(hlf_a)
        Z_b = vnorm_dist(beta)
        tRatio1 = set_expr(txtTRatio1.Text)
        rate1 = valexp(0, tRatio1)
        tRatio2 = set_expr(txtTRatio2.Text)
        rate2 = valexp(0, tRatio2)
        ' This is the arcsine transform 2*asin(sqrt(p)). A p outside 0..1 makes Math.Asin or the
        ' square root return NaN rather than raise an error, so such input does not reach L0.
        s1 = 2 * Math.Asin(rate1 ^ 0.5)
        s2 = 2 * Math.Asin(rate2 ^ 0.5)
        ' The sqrt(2) factor cancels the leading 2 below, so n = ((Z(a/2)+Z(b)) / |s1-s2|)^2. For
        ' p = 0.5 and p1 = 0.3, s1 = 1.5708 and s2 = 1.1593, and with Z(a/2)+Z(b) = 2.8 this gives
        ' about 46.3.
        ss = 2 ^ 0.5 * Math.Abs(s1 - s2)
        samp = 2 * ((Z_a_half + Z_b) / ss) ^ 2

        resprint("標本数の決定結果")
        resprint("　目的：母比率の検定")
        resprint("　母比率(p)　　　 " & Format(rate1, g_dec))
        resprint("　標本比率(p1) 　 " & Format(rate2, g_dec))
        resprint("　有意水準(a)　　 " & Format(alpha, "0.000"))
        resprint("　1-検出力(b)     " & Format(beta, "0.000"))
        resprint("　公式：n≧2*(Z(a/2)+Z(b))^2/d^2")
        resprint("　　　　d=2^0.5*abs(φ1-φ)")
        resprint("        φ=2*asin(p^0.5), etc.")
        ' Format with "0" rounds to the nearest integer, so 46.3 prints as 46. Unlike the estimate
        ' handler above, this does not round up.
        resprint("　必要標本数(n)   " & Format(samp, "0"))
        g_restextcaption = "標本数の決定"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText() : g_frmResultText.Width = 520 : g_frmResultText.Height = 200
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdCRatio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCRatio.Click
        On Error GoTo L0
        g_message = "母比率の比較検定に問題があります。"
        Dim cRatio1, cRatio2, expr As String
        Dim rate1, rate2, xx, s1, s2, ss, samp As Double
        Dim alpha As Double
        Dim beta As Double
        alpha = Val(txtAlpha.Text)
        beta = Val(txtBeta.Text)
        Dim Z_a_half, Z_b As Double
        Dim hlf_a As Double
        hlf_a = alpha / 2
        Z_a_half = vnorm_dist(hlf_a)
        Z_b = vnorm_dist(beta)
        cRatio1 = set_expr(txtCRatio1.Text)
        rate1 = valexp(0, cRatio1)
        cRatio2 = set_expr(txtCRatio2.Text)
        rate2 = valexp(0, cRatio2)
        s1 = 2 * Math.Asin(rate1 ^ 0.5)
        s2 = 2 * Math.Asin(rate2 ^ 0.5)
        ' This handler omits the sqrt(2) factor, so n is twice the one-sample value for the same
        ' ratios. The 0.5 and 0.3 example gives about 92.6, which prints as 93, per group.
        ss = Math.Abs(s1 - s2)
        samp = 2 * ((Z_a_half + Z_b) / ss) ^ 2

        resprint("標本数の決定結果")
        resprint("　目的：母比率の比較検定")
        resprint("　標本比率１(p1)　" & Format(rate1, g_dec))
        resprint("　標本比率２(p2)  " & Format(rate2, g_dec))
        resprint("　有意水準(a)　　 " & Format(alpha, "0.000"))
        resprint("　1-検出力(b)     " & Format(beta, "0.000"))
        resprint("　公式：n≧2*(Z(a/2)+Z(b))^2/d^2")
        resprint("　　　　d=abs(φ1-φ2)")
        resprint("        φ1=2*asin(p1^0.5), etc.")
        resprint("　必要標本数(n)   " & Format(samp, "0"))
        resprint("")
        resprint("　nは2群のデータ数が同じとした場合の1群当たりの数です。")
        resprint("　違う場合はn1を決めて以下で求めます。")
        ' As a worked case of the printed rule, n = 93 and n1 = 60 give n2 = 93*60/27, about
        ' 206.7.
        resprint("  n1<>n2, n1>n/2の場合、n2=n*n1/(2*n1-n)")
        g_restextcaption = "標本数の決定"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText() : g_frmResultText.Width = 520 : g_frmResultText.Height = 200
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdEMean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEMean.Click
        On Error GoTo L0
        g_message = "母平均の推定に問題があります。"
        Dim E_Stdev, E_MDev, expr As String
        Dim stdev, halfd, samp As Double
        Dim alpha As Double
        Dim tmp As Double
        alpha = Val(txtAlpha.Text)
        Dim Z_a_half As Double
        Dim hlf_a As Double
        hlf_a = alpha / 2
        Z_a_half = vnorm_dist(hlf_a)
        E_Stdev = set_expr(txtEStdev.Text)
        stdev = valexp(0, E_Stdev)
        E_MDev = set_expr(txtEMDev.Text)
        halfd = valexp(0, E_MDev)
        ' This is (Z(a/2)*s/d)^2. With a Z of 2, s = 10 and d = 2, n = 100.
        samp = Z_a_half ^ 2 * (stdev / halfd) ^ 2

        resprint("標本数の決定結果")
        resprint("　目的：母平均の推定")
        resprint("　標準偏差(s)  　 " & Format(stdev, g_dec))
        resprint("　平均範囲(±d)   " & Format(halfd, g_dec))
        resprint("　有意水準(a)　　 " & Format(alpha, "0.000"))
        resprint("　公式：n≧Z(a/2)^2*(s/d)^2")
        resprint("　必要標本数(n)   " & Format(samp, "0"))

        g_restextcaption = "標本数の決定"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText() : g_frmResultText.Width = 520 : g_frmResultText.Height = 200
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdTMean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTMean.Click
        On Error GoTo L0
        g_message = "母平均の検定に問題があります。"
        Dim T_Stdev, T_MDev, expr As String
        Dim stdev, mdiff, ss, samp As Double
        Dim alpha As Double
        Dim beta As Double
        alpha = Val(txtAlpha.Text)
        beta = Val(txtBeta.Text)
        Dim Z_a_half, Z_b As Double
        Dim hlf_a As Double
        hlf_a = alpha / 2
        Z_a_half = vnorm_dist(hlf_a)
        Z_b = vnorm_dist(beta)
        T_Stdev = set_expr(txtTStdev.Text)
        stdev = valexp(0, T_Stdev)
        T_MDev = set_expr(txtTMDev.Text)
        mdiff = valexp(0, T_MDev)
        ' The effect size is the mean difference in standard-deviation units, scaled by sqrt(2). A
        ' zero stdev gives Infinity or NaN rather than an error.
        ss = 2 ^ 0.5 * Math.Abs(mdiff) / stdev
        ' This reduces to ((Z(a/2)+Z(b)) * s / w)^2. With a sum of 2.8, s = 10 and w = 5, n =
        ' 31.36, which prints as 31.
        samp = 2 * ((Z_a_half + Z_b) / ss) ^ 2

        resprint("標本数の決定結果")
        resprint("　目的：母平均の検定")
        resprint("　標準偏差(s)　　 " & Format(stdev, g_dec))
        resprint("　平均差(w) 　   " & Format(mdiff, g_dec))
        resprint("　有意水準(a)　　 " & Format(alpha, "0.000"))
        resprint("　1-検出力(b)     " & Format(beta, "0.000"))
        resprint("　公式：n≧2*(Z(a/2)+Z(b))^2/d^2")
        resprint("　　　　d=2^0.5*abs(w/s)")
        resprint("　必要標本数(n)   " & Format(samp, "0"))

        g_restextcaption = "標本数の決定"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText() : g_frmResultText.Width = 520 : g_frmResultText.Height = 200
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdCMean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCMean.Click
        On Error GoTo L0
        g_message = "母平均の比較検定に問題があります。"
        Dim C_Stdev, C_MDev, expr As String
        Dim stdev, mdiff, ss, samp As Double
        Dim alpha As Double
        Dim beta As Double
        alpha = Val(txtAlpha.Text)
        beta = Val(txtBeta.Text)
        Dim Z_a_half, Z_b As Double
        Dim hlf_a As Double
        hlf_a = alpha / 2
        Z_a_half = vnorm_dist(hlf_a)
        Z_b = vnorm_dist(beta)
        C_Stdev = set_expr(txtCStdev.Text)
        stdev = valexp(0, C_Stdev)
        C_MDev = set_expr(txtCMDev.Text)
        mdiff = valexp(0, C_MDev)
        ' Without the sqrt(2) factor, n doubles. The same inputs give 62.72, which prints as 63
        ' per group.
        ss = Math.Abs(mdiff) / stdev
        samp = 2 * ((Z_a_half + Z_b) / ss) ^ 2

        resprint("標本数の決定結果")
        resprint("　目的：母平均の比較検定")
        resprint("　標準偏差(s)　　 " & Format(stdev, g_dec))
        resprint("　平均差(w)  　   " & Format(mdiff, g_dec))
        resprint("　有意水準(a)　　 " & Format(alpha, "0.000"))
        resprint("　1-検出力(b)     " & Format(beta, "0.000"))
        resprint("　公式：n≧2*(Z(a/2)+Z(b))^2/d^2")
        resprint("　　　　d=abs(w/s)")
        resprint("　必要標本数(n)   " & Format(samp, "0"))
        resprint("")
        resprint("　nは2群のデータ数が同じとした場合の1群当たりの数です。")
        resprint("　違う場合はn1を決めて以下で求めます。")
        ' The rule needs n1 > n/2 so that the denominator 2*n1-n stays positive. The handler only
        ' prints this rule and does not evaluate it.
        resprint("  n1<>n2, n1>n/2の場合、n2=n*n1/(2*n1-n)")
        g_restextcaption = "標本数の決定"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText() : g_frmResultText.Width = 520 : g_frmResultText.Height = 200
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
