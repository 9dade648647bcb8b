' Estimates a confidence interval for a population proportion, either from one category of the
' selected variable's data or from a typed sample size and ratio. The two option buttons switch
' between these modes by enabling either the text inputs or the continue button. The estimate
' button validates input, computes the sample ratio, widens it by a standard error scaled with
' gs_sigvalue, and clamps the bounds to 0..1. It then writes the report through resprint and opens
' a fresh result window.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Friend Class frmSt_Est1

	Private Sub cmdCont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCont.Click
        On Error GoTo L0
        Dim f As frmSt_CBase = New frmSt_CBase
        ' The chosen data mode is copied onto a new frmSt_CBase, its handler is run directly, and
        ' the form is disposed.
        If optData1.Checked Then
            f.optData1.Checked = True
        Else
            f.optData2.Checked = True
        End If
		f.cmdCont_Click(eventSender, eventArgs)
        f.Dispose()
        Exit Sub
L0:
		MsgBox(g_message, MsgBoxStyle.Exclamation, Nothing)
	End Sub
	
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		g_frmSt_Set = New frmSt_Set
	End Sub
	
	Private Sub cmdEstRatio_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEstRatio.Click
        On Error GoTo L1
        Dim catset_text As String
        Dim slash, numerator, denom, nn, sta As Integer
        Dim denomi, ratioi, ratio_d, s_error, sranget, srangeb As Double
		
		' This default is set first, so a runtime error that jumps to L1 shows it unless a later
		' check replaces it.
		g_message = "処理できません。"
		If optData1.Checked = True Then
			If gs_pvarnumber <> 1 Then
				g_message = "変数を１つ選んで下さい。"
                GoTo L1
            End If
			
			'データ設定
			sta = stat_makedata(4)
            If sta = 1 Then GoTo L1
			
			
			'分割数を求める
			sta = stat_setcategory(0, 1)
            If sta = 1 Then GoTo L1

			If gs_cat((0)) < 2 Then
				g_message = "分割数：" & Format(gs_cat((0)), "") & "　２分割以上の場合に扱えます。"
                GoTo L1
            End If
			
			'指定されたカテゴリがあるか確認する
			For nn = 0 To gs_cat((0)) - 1
				' If no category name matches, the loop leaves nn equal to gs_cat(0), which the
				' next test catches.
				If CStr(gs_catname(0, nn)) = txtCat.Text Then Exit For
			Next nn
			If nn > gs_cat((0)) - 1 Then
				g_message = "指定されたカテゴリがありません。"
				GoTo L1
			End If
			
			denomi = gs_recnumber((0))
			'denomiを分割表上の値でなくレコード数にしていた
			ratioi = CDbl(gs_catdata(nn, 0)) / denomi
		Else
			If Val(txtNo.Text) <= 1 Or Val(txtNo.Text) > 10000000 Then
				g_message = "標本数に誤りがあります。"
                GoTo L1
            End If
			If txtRatio.Text = "" Then
				g_message = "標本比率に値を入れて下さい。"
                GoTo L1
            End If
			
			denomi = Val(txtNo.Text)
			catset_text = txtRatio.Text
			slash = InStr(1, catset_text, "/", CompareMethod.Text)
			' Given "3/10", numerator 3 and denom 10 give ratioi 0.3. A zero denominator gives
			' Infinity or NaN, and the range test rejects both.
			If slash > 0 Then
				numerator = CInt(Val(SLeft(catset_text, slash - 1)))
				denom = CInt(Val(SRight(catset_text, Len(catset_text) - slash)))
				ratioi = numerator / denom
				If Not (ratioi >= 0 And ratioi <= 1) Then
					g_message = "標本比率は 0 から 1 までです。"
					GoTo L1
				End If
			Else
				If Val(txtRatio.Text) < 0 Or Val(txtRatio.Text) > 1 Then
					g_message = "標本比率は 0 から 1 までです。"
                    GoTo L1
                End If
				ratioi = Val(txtRatio.Text)
			End If
		End If
		
		ratio_d = gs_sigvalue / 2
		' For ratioi 0.3 and denomi 100, the root is sqrt(0.0021), about 0.0458, before it is
		' scaled by vnorm_dist of half the significance value.
		s_error = (ratioi * (1 - ratioi) / denomi) ^ 0.5 * vnorm_dist(ratio_d)
		
		' The bounds are clipped to 0 and 1 so the reported interval never leaves the valid range
		' for a proportion.
		If ratioi - s_error >= 0 Then
			srangeb = ratioi - s_error
		Else
			srangeb = 0
		End If
		
		If ratioi + s_error <= 1 Then
			sranget = ratioi + s_error
		Else
			sranget = 1
		End If
		
		
		resprint("母比率の推定結果")
		resprint("")
		resprint("データ数　　　　" & Format(denomi, ""))
		If optData1.Checked Then
			resprint("標本比率：" & gs_catname(0, nn) & "　" & Format(ratioi, "0.0000"))
		Else
			resprint("標本比率　　　　" & Format(ratioi, "0.0000"))
		End If
		resprint("信頼係数　　　　" & Format((1 - gs_sigvalue) * 100, "") & "%")
		resprint("比率の推定値　　" & Format(srangeb, "0.0000") & " <= 母比率 <= " & Format(sranget, "0.0000"))
		
		' The caption is set before the new result form is built. Any earlier result form is
		' disposed so only one stays open.
		g_restextcaption = "母比率の推定"
		If Not IsNothing(g_frmResultText) Then
			g_frmResultText.Dispose()
		End If
		g_frmResultText = New frmResultText
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation, Nothing)
    End Sub
	
	Private Sub frmSt_Est1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Top = 25
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
		lblLabel1.Enabled = True
		lblLabel2.Enabled = True
		txtNo.Enabled = True
		txtRatio.Enabled = True
		cmdCont.Enabled = False
	End Sub
	
	''' <summary>
	''' This mode uses the selected variable's data, so the manual sample inputs are disabled. The
	''' Load handler starts in the opposite, manual-entry state.
	''' </summary>
	Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
		lblLabel1.Enabled = False
		lblLabel2.Enabled = False
		txtNo.Enabled = False
		txtRatio.Enabled = False
		cmdCont.Enabled = True
	End Sub
	
	Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
		lblLabel1.Enabled = True
		lblLabel2.Enabled = True
		txtNo.Enabled = True
		txtRatio.Enabled = True
		cmdCont.Enabled = False
	End Sub
	
	Private Sub frmSt_Est1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub
	
	Private Sub frmSt_Est1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		' The global reference is cleared so that a closed form is not reused.
		g_frmSt_Est1 = Nothing
	End Sub
End Class
