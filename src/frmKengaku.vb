' Runs a two-category goodness-of-fit test on two observed counts against two expected
' probabilities, typed as decimals or fractions such as "1/4". After checking the probabilities
' sum to 1, a total of 30 or more is tested with a chi-square statistic (1 degree of freedom),
' while smaller totals use exact binomial tail sums. The report is written line by line through
' resprint and shown in a fresh frmResultText. Validation failures and runtime errors both end in
' a message box carrying g_message.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmKengaku
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdClear1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear1.Click
		txtData1.Text = ""
		txtData2.Text = ""
	End Sub
	
	Private Sub cmdClear2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear2.Click
		txtProb1.Text = ""
		txtProb2.Text = ""
	End Sub
	
	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
		Dim x As Double
		Dim m As Double
		Dim xmin As Double
		Dim xmax As Double
		Dim k As Integer
		Dim n As Integer
		Dim i As Integer
		Dim dum As String
		Dim flag As Integer
		Dim min As Integer
		Dim max As Integer
        On Error GoTo Err_Renamed

        ' Preset so that any runtime error, such as a zero denominator, still shows a generic
        ' message; the checks below overwrite it.
        g_message = "処理できません。"
		If txtData1.Text = "" Or txtData2.Text = "" Then
            g_message = "データ数を入力して下さい。"
            GoTo Err_Renamed
        End If
        If txtProb1.Text = "" Or txtProb2.Text = "" Then
            g_message = "確率を入力して下さい。"
            GoTo Err_Renamed
        End If
        Dim l(1) As Double
        l(0) = Val(txtData1.Text)
        l(1) = Val(txtData2.Text)
        Dim p(1) As String
        p(0) = txtProb1.Text
        p(1) = txtProb2.Text
        Dim num(1) As Double
        For k = 0 To 1
            dum = p(k)
            dum = DelSpace(dum)
            ' With a slash, the text before it is divided by the text after it: "1/4" gives n=2,
            ' so 1 is divided by 4, giving 0.25.
            n = InStr(1, dum, "/")
            If n = 0 Then
                num(k) = Val(dum)
            Else
                num(k) = Val(SLeft(dum, n - 1)) / Val(SRight(dum, Len(dum) - n))
            End If
        Next
        m = num(0) + num(1)
        ' The tolerance lets fractions like 1/3 and 2/3 pass despite rounding.
        If m < 0.999999 Or m > 1.000001 Then
            g_message = "確率の値が違います。"
            GoTo Err_Renamed
        End If

        Dim pt As Double
        pt = l(0) + l(1)
        Dim e2 As Double
        ' e2 is the expected count for the first category.
        e2 = pt * num(0)
        Dim sx As Double
        Dim q As Double
        ' q stays 0, so no continuity correction is applied. Example: counts 20 and 10 with 1/2
        ' each give expected 15, so x = 25/15 + 25/15 = 3.333.
        If pt >= 30 Then
            flag = 1
            sx = 0
            q = 0
            x = 0
            For k = 0 To 1
                x = x + (Math.Abs(l(k) - pt * num(k)) - q) ^ 2 / (pt * num(k))
            Next k
        Else
            ' The two tails mirror the observed count around e2. Example: 7 of 10 at 1/2 gives
            ' e2=5, xmax=7, xmin=3, so P(i≥7) and P(i≤3) are summed.
            flag = 0
            n = CInt(pt)
            If l(0) > e2 Then
                xmax = l(0)
                xmin = Int(2 * e2 - l(0))
            ElseIf l(0) < e2 Then
                xmax = Int(2 * e2 - l(0) + 0.9999)
                xmin = l(0)
            Else
                xmax = l(0)
                xmin = l(0) - 1
            End If
            sx = 0
        End If
        If flag = 1 Then
            sx = pchi2_dist(1, x)
        Else
            min = CInt(xmax)
            For i = min To n
                ' Each term is the binomial probability of exactly i hits in the first category.
                sx = sx + comb(n, i) * num(0) ^ i * num(1) ^ (pt - i)
            Next i
            max = CInt(xmin)
            For i = max To 0 Step -1
                sx = sx + comb(n, i) * num(0) ^ i * num(1) ^ (pt - i)
            Next i
        End If
        Call resprint("検定結果")
        Call resprint("")
        Call resprint("全データ数　" & Format(pt, ""))
        Call resprint("分割数　　　" & Format(2, ""))
        If pt >= 30 Then
            Call resprint("自由度　　　" & Format(1, ""))
            Call resprint("χ2統計値　 " & Format(x, "0.00000"))
        End If
        Call resprint("")
        Call resprint("有意水準α　" & Format(gs_sigvalue, ""))
        Call resprint("片側確率Ｐ　" & Format(sx, "0.00000"))
        Call resprint("")
        Call resprint("判定")
        ' The cutoff is gs_sigvalue, although the printed verdict text always quotes 0.05.
        If sx < gs_sigvalue Then
            Call resprint("Ｐ<0.05より、データと予測確率とは違っている。")
            Call resprint("結果は偶然ではない。")
            Call resprint("")
            Call resprint("超能力があるかも。(^o^)\")
        Else
            Call resprint("Ｐ≧0.05より、データと予測確率とは違っているといえない。")
            Call resprint("結果は偶然の可能性がある。")
            Call resprint("")
            Call resprint("超能力はないかな。(^_^;")
        End If
        g_restextcaption = "試してみよう"
        ' Any previous result window is disposed before a new one is created.
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText()
        Exit Sub

Err_Renamed: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
	
    Private Sub frmKengaku_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Top = 50
		Me.Left = 600
		
	End Sub
End Class
