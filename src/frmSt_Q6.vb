' Runs a paired t-test from a dialog, either on selected worksheet variables or on summary figures
' typed into text boxes, and shows the distribution of differences for raw data. The form shares
' all inputs and results with other modules through g_ and gs_ globals, which the stat_ helpers
' fill in order. The test reduces each case to a count, a mean difference and its variance, then
' gets t = sqrt(n)·|mean|/sqrt(var) on n−1 degrees of freedom. Probabilities come from pt_dist,
' and output goes either to resprint and a text result form or to a result grid. The option
' buttons switch which inputs are enabled.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmSt_Q6
	Inherits System.Windows.Forms.Form
	
	Public Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click
		
		' Any runtime error or failed check jumps to L1, which shows g_message, so the default
		' message is set first.
		On Error GoTo L1
		
		g_message = "処理できません。"
		If gs_pvarnumber <> 2 Then
			g_message = "変数を２つ選んで下さい。"
			GoTo L1
		End If
		' If missing-value setting 2 is active, the user is warned and it is forced to 1, so whole
		' records are removed.
		If gs_missing = 2 Then
			MsgBox("欠損値はレコード単位の除去をします。", MsgBoxStyle.Exclamation)
		End If
		gs_missing = 1
		
		Dim ret As Integer = 0
		'データ作成
		ret = stat_makedata(10)
		If ret = 1 Then
			GoTo L1
		End If
		
		'差の布数の計算
		ret = stat_primary()
		If ret = 1 Then
			GoTo L1
		End If
		
		'結果の表示
		ret = stat_dispprim(10)
		If ret = 1 Then
			GoTo L1
		End If
		
		Exit Sub
		
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		g_frmSt_Set = New frmSt_Set
	End Sub
	
	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
		
		Dim i As Integer
		Dim p1 As Double
		Dim flag As Integer = 0
		Dim ret As Integer
		
		' Exits: L0 for incomplete summary input, L1 for out-of-range values, L3 for g_message.
		On Error GoTo L3
		
		g_message = "処理できません。"
		
		If optData1.Checked = True Then
			' Variables are taken in pairs. Two variables give one test with text output (flag 0),
			' and more give one grid row per entry (flag 1).
			If gs_pvarnumber Mod 2 <> 0 Then
				g_message = "変数は偶数個選んで下さい。"
				GoTo L3
			End If
			If gs_pvarnumber = 2 Then
				ret = stat_makedata(10)
				If ret = 1 Then
					GoTo L3
				End If
				ret = stat_mean()
				If ret >= 1 Then
					GoTo L3
				End If
				flag = 0
			Else
				' The checkbox picks argument 0 or 1 for stat_setcorrdata.
				If chkNext.Checked = True Then
					ret = stat_setcorrdata(0)
				Else
					ret = stat_setcorrdata(1)
				End If
				If ret = 1 Then
					GoTo L3
				End If
				ret = stat_mean()
				If ret = 1 Then
					GoTo L1
				End If
				flag = 1
			End If
		Else
			' Summary mode needs the count and the mean, plus either the variance or the standard
			' deviation.
			If txtNo.Text = "" Or txtMean.Text = "" Then
				GoTo L0
			End If
			If txtVar.Text = "" And txtStdev.Text = "" Then
				GoTo L0
			End If
			' Single-element arrays let the flag-0 path read index 0 exactly as it does for raw
			' data. The name comes from the header cell at row 0, column 1 of the current page.
			ReDim gs_vardata(0)
			ReDim gs_varname(0)
			gs_varnumber = 1
			gs_vardata(0) = 1
			gs_varname(0) = g_grid(g_currentpage, 0, 1)
			ReDim gs_no(0)
			ReDim gs_mean(0)
			ReDim gs_var(0)
			' The count must be between 2 and 10,000,000, so degrees of freedom are at least 1.
			If Val(txtNo.Text) <= 1 Or Val(txtNo.Text) > 10000000 Then
				GoTo L1
			End If
			If Val(txtVar.Text) < 0 Or Val(txtStdev.Text) < 0 Then
				GoTo L1
			End If
			gs_no(0) = Val(txtNo.Text)
			gs_mean(0) = Val(txtMean.Text)
			' The variance wins if both are given. A standard deviation is squared, e.g. 2 becomes
			' 4.
			If txtVar.Text <> "" Then
				gs_var(0) = Val(txtVar.Text)
			ElseIf txtStdev.Text <> "" Then 
				gs_var(0) = Val(txtStdev.Text) ^ 2
			End If
			flag = 0
		End If
		
		Dim degree As Short
		Dim statist As Double
		Dim prob As Double
		Dim high As Double
		Dim low As Double
		Dim str As String
		
		If flag = 0 Then
			degree = gs_no(0) - 1
			' Example: n=9, mean 1.5, var 4 gives 3·1.5/2 = 2.25 on 8 degrees. The absolute value
			' keeps t non-negative for either sign of the mean.
			statist = gs_no(0) ^ 0.5 * System.Math.Abs(gs_mean(0)) / gs_var(0) ^ 0.5
			' ret carries the degrees into pt_dist and vt_dist, and degree is reassigned from ret
			' after each call.
			ret = degree
			prob = pt_dist(ret, statist)
			degree = ret
			p1 = prob
			' Bounds are the mean plus the standard error times the t quantiles at 0.975 and
			' 0.025. With n=9 and var 4, the standard error is 2/3.
			high = gs_mean(0) + (gs_var(0) / gs_no(0)) ^ 0.5 * vt_dist(ret, 0.975)
			degree = ret
			low = gs_mean(0) + (gs_var(0) / gs_no(0)) ^ 0.5 * vt_dist(ret, 0.025)
			degree = ret
			str = "対応のあるｔ検定結果"
			resprint(str)
			str = ""
			resprint(str)
			If optData1.Checked = True Then
				str = "変数名　　　　" & gs_varname(0)
				resprint(str)
			End If
			str = "データ数　　　" & Format(gs_no(0), "")
			resprint(str)
			str = "差の平均値　　" & Format(gs_mean(0), g_dec)
			resprint(str)
			str = "差の不偏分散　" & Format(gs_var(0), g_dec)
			resprint(str)
			str = "自由度　　　　" & Format(degree, "")
			resprint(str)
			str = "ｔ統計値　　　" & Format(statist, g_dec)
			resprint(str)
			If gs_signif = 1 Then
				str = "片側確率Ｐ　　" & Format(p1, g_dec)
				resprint(str)
			Else
				' The one-sided probability is doubled and capped at 1, e.g. 0.03 becomes 0.06.
				p1 = 2 * p1
				If p1 > 1 Then
					p1 = 1
				End If
				str = "両側確率Ｐ　　" & Format(p1, g_dec)
				resprint(str)
			End If
			str = "有意水準α　　" & Format(gs_sigvalue, "")
			resprint(str)
			If p1 < gs_sigvalue Then
				str = "Ｐ＜αより、２群間に差があるといえる。"
				resprint(str)
			Else
				str = "Ｐ≧αより、２群間に差があるといえない。"
				resprint(str)
			End If
			
			str = ""
			resprint(str)
			str = gs_varname(0) & "の95%信頼区間"
			resprint(str)
			str = "　" & Format(high, g_dec) & " <= " & gs_varname(0) & " <= " & Format(low, g_dec)
			resprint(str)
			g_restextcaption = "対応のあるｔ検定"
			' The previous result window is disposed before a new one is created.
			If Not IsNothing(g_frmResultText) Then
				g_frmResultText.Dispose()
			End If
			g_frmResultText = New frmResultText
		Else
			Dim degstatist(gs_varnumber - 1) As Short
			Dim statists(gs_varnumber - 1) As Double
			Dim probs(gs_varnumber - 1) As Double
			
			For i = 0 To gs_varnumber - 1
				degstatist(i) = gs_no(i) - 1
				statists(i) = gs_no(i) ^ 0.5 * Math.Abs(gs_mean(i)) / gs_var(i) ^ 0.5
				ret = degstatist(i)
				probs(i) = pt_dist(ret, statists(i))
				degstatist(i) = ret
			Next i
			
			g_resgridcaption = "対応のあるｔ検定結果"
			g_resgridrow = gs_varnumber
			g_resgridcol = 3
			' Row 0 holds headers, and rows 1 to gs_varnumber hold degrees, t and probability for
			' each entry.
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			g_resgriddata(0, 0) = g_grid(g_currentpage, 0, gs_vardata(0))
			g_resgriddata(0, 1) = "自由度"
			g_resgriddata(0, 2) = "ｔ値"
			If gs_signif = 1 Then
				g_resgriddata(0, 3) = "片側確率"
			Else
				g_resgriddata(0, 3) = "両側確率"
			End If
			For i = 0 To gs_varnumber - 1
				g_resgriddata(i + 1, 1) = degstatist(i)
				g_resgriddata(i + 1, 2) = statists(i)
				If gs_signif = 1 Then
					g_resgriddata(i + 1, 3) = probs(i)
				Else
					g_resgriddata(i + 1, 3) = 2 * probs(i)
				End If
			Next i
			If Not IsNothing(g_frmResultGrid) Then
				g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.0000")
		End If
		
		Exit Sub
		
L0: 
		MsgBox("集計データをすべて入力して下さい。", MsgBoxStyle.Exclamation)
		Exit Sub
L1: 
		MsgBox("設定データに誤りがあります。", MsgBoxStyle.Exclamation)
		Exit Sub
L3: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		
	End Sub
	
	Private Sub frmSt_Q6_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' The form sits near the top-right of the MDI parent with 25-pixel margins.
		Me.Top = 25
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
		
		' It starts in raw-data mode with the summary inputs disabled.
		lblNo.Enabled = False
		lblMean.Enabled = False
		lblVar.Enabled = False
		txtNo.Enabled = False
		txtMean.Enabled = False
		txtVar.Enabled = False
		txtStdev.Enabled = False
	End Sub
	
	Private Sub frmSt_Q6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub
	
	Private Sub frmSt_Q6_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		' Clears the global so it no longer refers to the closed form.
		g_frmSt_Q6 = Nothing
	End Sub
	
	
	Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
		lblNo.Enabled = False
		lblMean.Enabled = False
		lblVar.Enabled = False
		txtNo.Enabled = False
		txtMean.Enabled = False
		txtVar.Enabled = False
		txtStdev.Enabled = False
		cmdPrimary.Enabled = True
	End Sub
	
	Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
		lblNo.Enabled = True
		lblMean.Enabled = True
		lblVar.Enabled = True
		txtNo.Enabled = True
		txtMean.Enabled = True
		txtVar.Enabled = True
		txtStdev.Enabled = True
		' The difference distribution needs raw data, so it is unavailable in summary mode.
		cmdPrimary.Enabled = False
	End Sub
End Class
