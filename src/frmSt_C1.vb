' Runs a chi-square goodness-of-fit test and an exact binomial test of observed category counts
' against proportions typed into txtProb. Counts come from one selected variable (optData1), which
' is categorised by stat_makedata and stat_setcategory, or from tabulated counts (optData2). Both
' tests put the counts in the shared gs_cat and gs_catdata arrays, parse the proportions the same
' way, and write their report through resprint before opening a new frmResultText. Each handler
' sets g_message before doing any work, so any error that jumps to its label shows the latest
' message.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmSt_C1
	Inherits System.Windows.Forms.Form
	Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
		txtProb.Text = ""
	End Sub
	''' <summary>
	''' Runs the continue step on a hidden frmSt_CBase instead of repeating it here. The data-source
	''' option is copied first, because that form's handler reads its own option buttons.
	''' </summary>
	Private Sub cmdCont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCont.Click
		On Error GoTo L0
		g_message = "処理できません。"
		
		Dim fd As New frmSt_CBase
		fd.Visible = False
		If optData1.Checked Then
			fd.optData1.Checked = True
		Else
			fd.optData2.Checked = True
		End If
		fd.cmdCont_Click(eventSender, eventArgs)
		fd.Dispose()
		Exit Sub
L0: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	''' <summary>
	''' Fills txtProb with one equal share per category. For example, 3 categories gives
	''' "1/3,1/3,1/3". Exactly one selected variable is required.
	''' </summary>
	Private Sub cmdEqual_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEqual.Click
		On Error GoTo L1
		g_message = "等確率の設定に失敗しました。"
		
		If gs_pvarnumber = 0 Then
			g_message = "変数を選んで下さい。"
			GoTo L1
		ElseIf gs_pvarnumber >= 2 Then 
			g_message = "変数は１つです。"
			GoTo L1
		End If
		
		Dim rc As Integer
		Dim i, categorynumber, datanumber, sw As Integer
		If optData1.Checked Then
			sw = 4
			rc = stat_makedata(sw)
			' A return code of 1 from the stat_ helpers is treated as failure here and in the
			' other handlers.
			If rc = 1 Then GoTo L1
			sw = 0 '変数
			Dim k As Integer
			k = 1
			rc = stat_setcategory(sw, k)
			If rc = 1 Then GoTo L1
			categorynumber = gs_cat(0)
		Else
			sw = 4
			rc = stat_makedata(sw)
			If rc = 1 Then GoTo L1
			categorynumber = gs_recnumber(0)
		End If
		
		txtProb.Text = ""
		' If there are zero categories, the loop does not run and the box stays empty.
		For i = 0 To categorynumber - 1
			If i = 0 Then
				txtProb.Text = "1/" & Format(categorynumber, "")
			Else
				txtProb.Text = txtProb.Text & ",1/" & Format(categorynumber, "")
			End If
		Next i
		
		Exit Sub
L1: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		
		g_frmSt_Set = New frmSt_Set
	End Sub
	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
		On Error GoTo L1
		g_message = "処理できません。"
		
		Dim rc As Integer
		Dim i, ip, iposition, icategory, categorynumber, datanumber, sw As Integer
		Dim sprob() As Double
		Dim s, s1, type As String
		Dim total, sigvalue, prob, sum, yatesvalue As Double
		Dim m As Integer
		If optData1.Checked Then
			' On a single-column sheet, column 1 is selected automatically, so no variable choice
			' is needed.
			If g_colnumber(g_currentpage) = 1 Then
				ReDim gs_pvardata(0)
				gs_pvarnumber = 1
				gs_pvardata(0) = 1
			Else
				If gs_pvarnumber <> 1 Then
					g_message = "変数を１つ選んで下さい。"
					GoTo L1
				End If
			End If
			sw = 2
			rc = stat_makedata(sw)
			If rc = 1 Then GoTo L1
			sw = 0 '変数
			m = 1
			rc = stat_setcategory(sw, m)
			If rc = 1 Then GoTo L1
		Else
			' For tabulated data, each record's first value is taken as the count of one category,
			' and the record count becomes the category count.
			sw = 3
			rc = stat_makedata(sw)
			If rc = 1 Then GoTo L1
			If gs_varnumber <> 1 Then
				g_message = "変数を１つ選んで下さい。"
				GoTo L1
			End If
			categorynumber = gs_recnumber(0)
			ReDim gs_cat(0)
			gs_cat(0) = categorynumber
			ReDim gs_catdata(categorynumber - 1, 0)
			For i = 0 To categorynumber - 1
				gs_catdata(i, 0) = gs_data(i, 0)
			Next i
		End If
		
		' Runs after either branch, because both have filled gs_cat(0) by this point.
		If gs_cat(0) = 1 Then
			g_message = "分類数は2以上です。"
			GoTo L1
		End If
		
		'指定比率のデコード
		ReDim sprob(20)
		' Spaces are removed and a trailing comma is added, so every item ends in a comma. Each
		' item is a decimal or an "a/b" fraction. For example, "1/4, 3/4" becomes 0.25 and 0.75,
		' with ip = 2. sprob holds 21 entries, so a 22nd item raises an index error that goes to
		' L1.
		s = txtProb.Text
		s = DelSpace(s)
		If s <> "" And SRight(s, 1) <> "," Then s = s & ","
		ip = 0
		iposition = InStr(1, s, ",")
		Do While iposition > 0
			s1 = SLeft(s, iposition - 1)
			icategory = InStr(1, s1, "/")
			If icategory = 0 Then
				sprob(ip) = Val(s1)
			Else
				sprob(ip) = Val(SLeft(s1, icategory - 1)) / Val(SRight(s1, Len(s1) - icategory))
			End If
			ip = ip + 1
			s = SRight(s, Len(s) - iposition)
			iposition = InStr(1, s, ",")
		Loop 
		
		'分類数は指定比率の数と一致する
		If ip <> gs_cat(0) Then
			g_message = "指定比率の数が合いません。"
			GoTo L1
		End If
		
		'指定比率の合計（0.95-1.05)
		sum = 0
		' The 0.95 to 1.05 tolerance lets rounded decimals through. For example, 0.33,0.33,0.33
		' sums to 0.99 and is accepted.
		For i = 0 To ip - 1
			sum = sum + sprob(i)
		Next 
		If sum < 0.95 Or sum > 1.05 Then
			g_message = "指定比率の合計が1と違います｡"
			GoTo L1
		End If
		
		'検定
		'データ数
		total = 0
		For i = 0 To gs_cat(0) - 1
			total = total + gs_catdata(i, 0)
		Next 
		'Yates補正
		If gs_Yates = 1 Then
			' With Yates correction on, 0.5 is subtracted from each absolute deviation before it
			' is squared.
			yatesvalue = 0.5
		Else
			yatesvalue = 0
		End If
		'chi2
		prob = 0
		For i = 0 To gs_cat(0) - 1
			' Chi-square is the sum of (|O − N·p| − c)² / (N·p). For example, counts 30 and 10
			' with 1/2,1/2 give expected counts of 20 each. That is 100/20 × 2 = 10, or 9.025 with
			' the Yates correction.
			prob = prob + ((System.Math.Abs(gs_catdata(i, 0) - (total * sprob(i))) - yatesvalue) ^ 2) / (total * sprob(i))
		Next 
		' Degrees of freedom are the category count minus 1. The returned value is reported as the
		' one-sided P and is doubled when gs_signif is neither 0 nor 1.
		sigvalue = Mutil.pchi2_dist(gs_cat(0) - 1, prob)
		'ヘッダー
		s = "適合度検定結果"
		resprint((s))
		s = ""
		resprint((s))
		' The variable name is printed only when the data came from a variable.
		If optData1.Checked Then
			s = "変数名　　　" & gs_varname(0)
			resprint((s))
		End If
		'データ情報
		s = "データ数　　" + Format(total, "")
		resprint((s))
		s = "分割数　　　" + Format(gs_cat(0), "")
		resprint((s))
		s = "指定比率　　" & txtProb.Text
		resprint((s))
		s = "自由度　　　" + Format(gs_cat(0) - 1, "")
		resprint((s))
		s = "χ2統計値　 " & Format(prob, "0.0000")
		resprint((s))
		
		If gs_signif = 0 Or gs_signif = 1 Then
			s = "片側確率Ｐ　" & Format(sigvalue, "0.0000")
			resprint((s))
		Else
			sigvalue = 2 * sigvalue
			s = "両側確率Ｐ　" & Format(sigvalue, "0.0000")
			resprint((s))
		End If
		
		s = "有意水準α　" + Format(gs_sigvalue, "")
		resprint((s))
		' The difference is judged significant only when P is strictly below gs_sigvalue.
		If sigvalue < gs_sigvalue Then
            s = "Ｐ＜αより、指定比率と比べて差があるといえる。"
			resprint((s))
		Else
			s = "Ｐ≧αより、指定比率と比べて差があるといえない。"
			resprint((s))
		End If
		
		g_restextcaption = "適合度検定"
		' Any earlier result window is disposed, and the caption is assigned before the new window
		' is created.
		If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
		g_frmResultText = New frmResultText
		
		Exit Sub
L1: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	
	''' <summary>
	''' Places the form 25 pixels from the top right of the MDI window.
	''' </summary>
	Private Sub frmSt_C1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Top = 25
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
		cmdCont.Enabled = True
	End Sub
	
	''' <summary>
	''' The continue button is enabled only for variable data and disabled for tabulated data.
	''' </summary>
	Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
		cmdCont.Enabled = True
	End Sub
	
	Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
		cmdCont.Enabled = False
	End Sub
	
	Private Sub frmSt_C1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub
	
	Private Sub frmSt_C1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		
		' Clears the global reference so it no longer points at a closed form.
		g_frmSt_C1 = Nothing
	End Sub
	
	''' <summary>
	''' Exact binomial test for two groups. It parses the proportions as cmdTest does, but requires
	''' exactly two of them and a tighter sum tolerance.
	''' </summary>
	Private Sub cmdEProb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEProb.Click
		On Error GoTo L1
		g_message = "処理できません。"
		
		Dim i, ip, iposition, icategory, categorynumber, datanumber, sw As Integer
		Dim sprob() As Double
		Dim s, s1, type As String
		Dim total, sigvalue, pp, sum, yatesvalue As Double
		Dim m, n, x As Integer
		Dim logprob, logp, prob As Double
		Dim pr1, pr2 As Double
		Dim hor, tail As Integer
		
		If optData1.Checked Then
			If g_colnumber(g_currentpage) = 1 Then
				ReDim gs_pvardata(0)
				gs_pvarnumber = 1
				gs_pvardata(0) = 1
			Else
				If gs_pvarnumber <> 1 Then
					g_message = "変数を１つ選んで下さい。"
					GoTo L1
				End If
			End If
			Dim mx As Integer
			sw = 2
			m = stat_makedata(sw)
			If m = 1 Then GoTo L1
			mx = 0 '変数
			x = 1
			m = stat_setcategory(mx, x)
			If m = 1 Then GoTo L1
		Else
			' Counts are read straight from the grid. If there are at least as many rows as
			' columns, rows 1..n of column 1 are used; otherwise columns 1..m of row 1 are used.
			ReDim gs_cat(0)
			n = g_rownumber(g_currentpage)
			m = g_colnumber(g_currentpage)
			If n >= m Then
				datanumber = n
				gs_cat(0) = datanumber
				ReDim gs_catdata(datanumber - 1, 0)
				For i = 1 To datanumber
					gs_catdata(i - 1, 0) = g_grid(g_currentpage, i, 1)
				Next i
			Else
				datanumber = m
				gs_cat(0) = datanumber
				ReDim gs_catdata(datanumber - 1, 0)
				For i = 1 To datanumber
					gs_catdata(i - 1, 0) = g_grid(g_currentpage, 1, i)
				Next i
			End If
		End If
		
		'指定比率のデコード
		ReDim sprob(20)
		s = txtProb.Text
		s = DelSpace(s)
		If s <> "" And SRight(s, 1) <> "," Then s = s & ","
		ip = 0
		iposition = InStr(1, s, ",")
		Do While iposition > 0
			s1 = SLeft(s, iposition - 1)
			icategory = InStr(1, s1, "/")
			If icategory = 0 Then
				sprob(ip) = Val(s1)
			Else
				sprob(ip) = Val(SLeft(s1, icategory - 1)) / Val(SRight(s1, Len(s1) - icategory))
			End If
			ip = ip + 1
			s = SRight(s, Len(s) - iposition)
			iposition = InStr(1, s, ",")
		Loop 
		
		'分類数は指定比率の数と一致する
		If ip <> 2 Then
			g_message = "この検定は2項分布（2群）の場合だけ利用できます。"
			GoTo L1
		End If
		If ip <> gs_cat(0) Then
			g_message = "指定比率の数が合いません。"
			GoTo L1
		End If
		
		'指定比率の合計（0.99-1.01)
		sum = 0
		' The tolerance here is 0.99 to 1.01.
		For i = 0 To ip - 1
			sum = sum + sprob(i)
		Next 
		If sum < 0.99 Or sum > 1.01 Then
			g_message = "指定比率の合計が1と違います｡"
			GoTo L1
		End If
		
		'検定
		'データ数
		total = 0
		For i = 0 To gs_cat(0) - 1
			total = total + gs_catdata(i, 0)
		Next 
		' Group 1's count is x. hor = 1 marks the lower tail, which applies when the observed
		' share x/N is at or below the first proportion.
		x = gs_catdata(0, 0) '1群のデータ
		If (x / total <= sprob(0)) Then
			hor = 1
		Else
			hor = 0
		End If
		
		' ln P(X = x) is computed as ln C(N,x) + x·ln p0 + (N − x)·ln p1 using logfact, so no
		' large factorial is ever formed.
		logp = logfact(CInt(total)) - logfact(CInt(x)) - logfact(CInt((total - x))) + x * System.Math.Log(sprob(0)) + (total - x) * System.Math.Log(sprob(1))
		
		prob = System.Math.Exp(logp)
		
		pr1 = 0
		pr2 = 0
		tail = 1
		' Binomial probabilities no larger than P(x) are summed into pr1 until the first larger
		' one appears, and into pr2 after it. For example, with N = 10, p = 1/2 and x = 2, i =
		' 0..2 give pr1 = 56/1024, i = 3..7 are larger, and i = 8..10 give pr2 = 56/1024.
		For i = 0 To total
			logprob = logfact(CInt(total)) - logfact(CInt(i)) - logfact(CInt((total - i))) + i * System.Math.Log(sprob(0)) + (total - i) * System.Math.Log(sprob(1))
			pp = System.Math.Exp(logprob)
			
			If pp <= prob And tail = 1 Then
				pr1 = pr1 + pp
			ElseIf pp <= prob And tail = 0 Then 
				pr2 = pr2 + pp
			Else
				tail = 0
			End If
		Next 
		
		'ヘッダー
		s = "2項分布確率検定結果"
		resprint((s))
		s = ""
		resprint((s))
		If optData1.Checked Then
			s = "変数名　　　" & gs_varname(0)
			resprint((s))
		End If
		'データ情報
		s = "データ数　　" + Format(total, "")
		resprint((s))
		s = "分割数　　　" + Format(gs_cat(0), "")
		resprint((s))
		s = "指定比率　　" & txtProb.Text
		resprint((s))
		
		' When gs_signif = 1, only the tail chosen by hor is reported. Any other value sums both
		' tails.
		If gs_signif = 1 Then
			If hor = 1 Then
				sigvalue = pr1
			Else
				sigvalue = pr2
			End If
			s = "片側確率Ｐ　" & Format(sigvalue, "0.0000")
			resprint((s))
		Else
			sigvalue = pr1 + pr2
			s = "両側確率Ｐ（適合度検定に相当）　" & Format(sigvalue, "0.0000")
			resprint((s))
		End If
		
		s = "有意水準α　" + Format(gs_sigvalue, "")
		resprint((s))
		If sigvalue < gs_sigvalue Then
            s = "Ｐ＜αより、指定比率と比べて差があるといえる。"
			resprint((s))
		Else
			s = "Ｐ≧αより、指定比率と比べて差があるといえない。"
			resprint((s))
		End If
		
		g_restextcaption = "2項分布確率検定"
		If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
		g_frmResultText = New frmResultText
		
		Exit Sub
L1: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
End Class
