' Runs paired categorical analyses from one dialog: McNemar's chi-square test, an exact paired
' test based on the F distribution, odds-ratio intervals for a matched 2×2 table, weighted or
' unweighted kappa, and Cochran's Q. Most button handlers fill the shared globals gs_cat and
' gs_catdata, either from selected variables (stat_makedata, then a categorising call) or from the
' current page of g_grid. Each then computes its statistic, writes lines through resprint and
' replaces g_frmResultText to show them. Every handler's error label shows whatever g_message
' holds at that moment, so g_message is set before each step that can fail. Option Compare Text
' makes string comparisons, such as the weighting combo checks, text comparisons rather than
' binary ones.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmSt_C3
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Hands the work to a new frmSt_CBase. It copies the data-source choice, raises gs_mode22 to 1
	''' for that form's cmdCont_Click, then disposes it and resets the flag to 0. The check uses
	''' gs_varnumber, which must be exactly two.
	''' </summary>
	Private Sub cmdCont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCont.Click
		On Error GoTo cmdCont_Click_Error
		
		g_message = "処理できません。"
		' When the count is not two, execution skips the Else block and falls into the error
		' label, so the message box appears without any runtime error.
		If gs_varnumber <> 2 Then
			g_message = "変数を２つ選んで下さい。"
		Else 
			On Error GoTo cmdCont_Click_Error
			
			g_message = "処理できません。"
			Dim frmSt_CBase_Renamed As New frmSt_CBase
			If optData1.Checked Then
				frmSt_CBase_Renamed.optData1.Checked = True
			End If
			' gs_mode22 is 1 only around the delegated call; Exit Sub below skips the message box
			' on success.
			gs_mode22 = 1
			frmSt_CBase_Renamed.cmdCont_Click(eventSender, eventArgs)
			frmSt_CBase_Renamed.Dispose()
			gs_mode22 = 0
			
			Exit Sub
			
		End If
cmdCont_Click_Error: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	
	''' <summary>
	''' Creates the settings form and keeps the reference in g_frmSt_Set; nothing else on this form
	''' changes.
	''' </summary>
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		g_frmSt_Set = New frmSt_Set
	End Sub
	
	''' <summary>
	''' Only the off-diagonal cells enter the McNemar statistic: b = gs_catdata(0,1) and c =
	''' gs_catdata(1,0). The statistic is referred to a chi-square distribution with one degree of
	''' freedom.
	''' </summary>
	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
		'****************************************************
		'* The McNemar Test                                 *
		'* pvarcode(startcode to endcode),dim (rowdim,coldim)*
		'* ncase=data numbers                               *
		'****************************************************
		
		On Error GoTo cmdTest_Click_Error
		
		g_message = "処理できません。"
		
		Dim ncase, rowdim, coldim, icode, col, row, chi2test As Integer
		Dim categoryrow, categorycol As Integer
		Dim chisq, categorydensity As Double
		
		Dim Nstart, Nend, loop1, loop2, Yates, d1, d2, i1, i2, errorcode As Integer
		
		If optData1.Checked Then
			If gs_pvarnumber <> 2 Then
				g_message = "変数を２つ選んで下さい。"
				GoTo cmdTest_Click_Error
			End If
			' From variables: stat_makedata(4) loads the data and stat_setcategory_c(0, 1) builds
			' the cross table in gs_cat/gs_catdata. A return of 1 from either aborts with the
			' current g_message.
			errorcode = stat_makedata(4)
			If errorcode = 1 Then GoTo cmdTest_Click_Error
			
			errorcode = stat_setcategory_c(0, 1)
			If errorcode = 1 Then GoTo cmdTest_Click_Error
		Else 
			' From the grid: gs_cat gets the page's row and column counts. The 1-based grid cells
			' are copied into the 0-based gs_catdata, so grid cell (1,1) becomes gs_catdata(0,0).
			ReDim gs_cat(1)
			
			gs_cat(0) = g_rownumber(g_currentpage)
			gs_cat(1) = g_colnumber(g_currentpage)
			
			ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
			
			For Nstart = 1 To gs_cat(0)
				For Nend = 1 To gs_cat(1)
					gs_catdata(Nstart - 1, Nend - 1) = g_grid(g_currentpage, Nstart, Nend)
				Next Nend
			Next Nstart
		End If
		
		coldim = gs_cat(0)
		rowdim = gs_cat(1)
		
		' Both sizes must be exactly 2; a 2×3 table, for example, is rejected with its own
		' message.
		If coldim <> 2 Or rowdim <> 2 Then
			g_message = "2×2分割表以外では使えません。"
			GoTo cmdTest_Click_Error
		End If
		'層化していない
		categorydensity = 0
		' The total of all four cells is used only as the reported data count.
		For loop1 = 0 To 1
			For loop2 = 0 To 1
				categorydensity = categorydensity + gs_catdata(loop1, loop2)
			Next loop2
		Next loop1
		
		If gs_Yates = 1 Then
			Yates = 1
		Else 
			Yates = 0
		End If
		' Example: b = 10 and c = 4 with Yates on give (|10−4|−1)² / 14 = 25/14 ≈ 1.7857. With
		' Yates off the result is 36/14 ≈ 2.5714.
		chisq = ((Math.Abs(gs_catdata(0, 1) - gs_catdata(1, 0)) - Yates) ^ 2) / (gs_catdata(0, 1) + gs_catdata(1, 0))
		chi2test = 1
		Dim categorydensity1 As Double
		categorydensity1 = pchi2_dist(chi2test, chisq)
		
		'結果の表示
		Dim w1Renamed As String = "McNemar 検定結果"
		resprint(w1Renamed)
		If optData1.Checked Then
			w1Renamed = "変数名行" & "　　" & gs_varname(0)
			resprint(w1Renamed)
			w1Renamed = "変数名列" & "　　" & gs_varname(1)
			resprint(w1Renamed)
		End If
		w1Renamed = "データ数" & "　　" & Format(categorydensity, "")
		resprint(w1Renamed)
		w1Renamed = "分割数行" & "　　" & Format(gs_cat(0), "")
		resprint(w1Renamed)
		w1Renamed = "分割数列" & "　　" & Format(gs_cat(1), "")
		resprint(w1Renamed)
		w1Renamed = "自由度　　　" & Format(chi2test, "")
		resprint(w1Renamed)
		w1Renamed = "χ2統計値　 " & Format(chisq, "0.0000")
		resprint(w1Renamed)
		' A gs_signif of 0 or 1 reports the pchi2_dist value as one-sided. Any other setting
		' doubles it and labels it two-sided, and the doubled value is the one compared with
		' gs_sigvalue.
		If gs_signif = 0 Or gs_signif = 1 Then
			w1Renamed = "片側確率Ｐ　" & Format(categorydensity1, "0.0000")
			resprint(w1Renamed)
		Else 
			categorydensity1 = 2 * categorydensity1
			w1Renamed = "両側確率Ｐ　" & Format(categorydensity1, "0.0000")
			resprint(w1Renamed)
		End If
		w1Renamed = "有意水準α　" & Format(gs_sigvalue, "")
		resprint(w1Renamed)
		' Only P strictly below α counts as a difference; P equal to α does not.
		If (categorydensity1 < gs_sigvalue) Then
			w1Renamed = "Ｐ＜αより、２群間に差があるといえる。"
			resprint(w1Renamed)
		Else 
			w1Renamed = "Ｐ≧αより、２群間に差があるといえない。"
			resprint(w1Renamed)
		End If
		
		' The caption and printed lines are set before any previous result window is disposed and
		' a new one is created.
		g_restextcaption = "McNemar 検定"
		If IsNothing(g_frmResultText) = False Then
			g_frmResultText.Dispose()
		End If
		g_frmResultText = New frmResultText
		
		Exit Sub
		
cmdTest_Click_Error: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Places the form 25 pixels from the top and 25 from the right edge of the MDI parent. It also
	''' fills the weighting choices read by cmdKappa_Click, whose comparisons must match these texts
	''' exactly.
	''' </summary>
	Private Sub frmSt_C3_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.Top = 25
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
		
		cmbWeight.Items.Clear()
		cmbWeight.Items.Add("なし")
		cmbWeight.Items.Add("１次")
		cmbWeight.Items.Add("２次")
		cmbWeight.Text = "なし"
	End Sub
	
	''' <summary>
	''' Continuing to the base form is allowed only with variable data.
	''' </summary>
	Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
		cmdCont.Enabled = True
	End Sub
	
	''' <summary>
	''' Choosing grid data disables continuing to the base form.
	''' </summary>
	Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
		cmdCont.Enabled = False
	End Sub
	
	Private Sub frmSt_C3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub
	
	''' <summary>
	''' Releases the global reference to this form once it has closed.
	''' </summary>
	Private Sub frmSt_C3_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		g_frmSt_C3 = Nothing
	End Sub
	
	''' <summary>
	''' The exact paired test refers the ratio larger discordant count / (smaller + 1) to an F
	''' distribution. The reported P is always twice the pf_dist value, whatever gs_signif says.
	''' </summary>
	Private Sub cmdETest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdETest.Click
		'****************************************************
		'* 対応のある正確確率検定  　　　　　　　　　　　   *
		'* pvarcode(startcode to endcode),dim (rowdim,coldim)*
		'* ncase=data numbers                               *
		'****************************************************
		
		On Error GoTo cmdETest_Click_Error
		
		g_message = "処理できません。"
		
		Dim ncase, rowdim, coldim, icode, col, row, chi2test As Integer
		Dim categoryrow, categorycol As Integer
		Dim chisq, categorydensity As Double
		
		Dim Nstart, Nend, loop1, loop2, Yates, d1, d2, i1, i2, errorcode As Integer
		Dim Fdf1 As Integer
		Dim Fdf2 As Integer
		Dim Fvalue1 As Double
		
		If optData1.Checked Then
			If gs_pvarnumber <> 2 Then
				g_message = "変数を２つ選んで下さい。"
				GoTo cmdETest_Click_Error
			End If
			
			errorcode = stat_makedata(4)
			If errorcode = 1 Then GoTo cmdETest_Click_Error
			
			errorcode = stat_setcategory_c(0, 1)
			If errorcode = 1 Then GoTo cmdETest_Click_Error
		Else 
			ReDim gs_cat(1)
			
			gs_cat(0) = g_rownumber(g_currentpage)
			gs_cat(1) = g_colnumber(g_currentpage)
			
			ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
			
			For Nstart = 1 To gs_cat(0)
				For Nend = 1 To gs_cat(1)
					gs_catdata(Nstart - 1, Nend - 1) = g_grid(g_currentpage, Nstart, Nend)
				Next Nend
			Next Nstart
		End If
		
		coldim = gs_cat(0)
		rowdim = gs_cat(1)
		
		If coldim <> 2 Or rowdim <> 2 Then
			g_message = "2×2分割表以外では使えません。"
			GoTo cmdETest_Click_Error
		End If
		'層化していない
		categorydensity = 0
		For loop1 = 0 To 1
			For loop2 = 0 To 1
				categorydensity = categorydensity + gs_catdata(loop1, loop2)
			Next loop2
		Next loop1
		
		If gs_Yates = 1 Then
			Yates = 1
		Else 
			Yates = 0
		End If
		chisq = ((Math.Abs(gs_catdata(0, 1) - gs_catdata(1, 0)) - Yates) ^ 2) / (gs_catdata(0, 1) + gs_catdata(1, 0))
		chi2test = 1
		Dim categorydensity1 As Double
		' This chi-square probability is overwritten by the pf_dist call below, so only the
		' F-based value reaches the output.
		categorydensity1 = pchi2_dist(chi2test, chisq)
		
		Dim minValue As Integer
		Dim maxValue As Integer
		Dim rateValue As Double
		' Despite the names, minValue is b and maxValue is c; the If puts whichever is larger in
		' the numerator.
		minValue = gs_catdata(0, 1)
		maxValue = gs_catdata(1, 0)
		' Example: b = 3, c = 7 gives 7/4 = 1.75 with degrees of freedom 8 and 14, and b = 7, c =
		' 3 gives the same. With b = c = 5 the Else branch gives 5/6 with 12 and 10.
		If minValue < maxValue Then
			rateValue = maxValue / (minValue + 1)
			Fdf1 = (2 * minValue + 2)
			Fdf2 = (2 * maxValue)
		Else 
			rateValue = minValue / (maxValue + 1)
			Fdf1 = (2 * maxValue + 2)
			Fdf2 = (2 * minValue)
		End If
		
		categorydensity1 = pf_dist(Fdf1, Fdf2, rateValue)
		
		'結果の表示
		Dim w1Renamed As String = "対応のある正確確率検定結果"
		resprint(w1Renamed)
		w1Renamed = ""
		resprint(w1Renamed)
		If optData1.Checked Then
			w1Renamed = "変数名行" & "　　" & gs_varname(0)
			resprint(w1Renamed)
			w1Renamed = "変数名列" & "　　" & gs_varname(1)
			resprint(w1Renamed)
		End If
		w1Renamed = "データ数" & "　　" & Format(categorydensity, "")
		resprint(w1Renamed)
		w1Renamed = "分割数行" & "　　" & Format(gs_cat(0), "")
		resprint(w1Renamed)
		w1Renamed = "分割数列" & "　　" & Format(gs_cat(1), "")
		resprint(w1Renamed)
		w1Renamed = "自由度　　　" & Format(Fdf1, "") & ","c & Format(Fdf2, "")
		resprint(w1Renamed)
		w1Renamed = "F統計値　   " & Format(rateValue, "0.0000")
		resprint(w1Renamed)
		' The doubling happens only in the formatted text; categorydensity1 keeps the undoubled
		' value.
		w1Renamed = "両側確率Ｐ　" & Format(categorydensity1 * 2, "0.0000")
		resprint(w1Renamed)
		
		g_restextcaption = "対応のある正確確率検定"
		If IsNothing(g_frmResultText) = False Then
			g_frmResultText.Dispose()
		End If
		g_frmResultText = New frmResultText
		
		Exit Sub
		
cmdETest_Click_Error: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Computes point estimates and confidence limits for the matched-pair odds ratio b/c and for
	''' its inverse c/b. Each limit is scaled by vf_dist evaluated at gs_sigvalue / 2.
	''' </summary>
	Private Sub cmdOdds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOdds.Click
		'****************************************************
		'* オッズ比推定　 　　　　　　　　　　　　　　　　　*
		'* pvarcode(startcode to endcode),dim (rowdim,coldim)*
		'* ncase=data numbers                               *
		'****************************************************
		
		On Error GoTo cmdOdds_Click_Error
		
		g_message = "処理できません。"
		
		Dim ncase, rowdim, coldim, icode, col, row, chi2test As Integer
		Dim categoryrow, categorycol As Integer
		Dim chisq, categorydensity As Double
		
		Dim Nstart, Nend, loop1, loop2, Yates, d1, d2, i1, i2, errorcode As Integer
		Dim Fdf1 As Integer
		Dim Fdf2 As Integer
		Dim Fvalue1 As Double
		
		Dim minValue As Integer
		Dim maxValue As Integer
		Dim rateValue As Double
		Dim oddValue1, oddValue2, oddValue1KLower, oddValue1KUpper As Double
		Dim oddValue2KLower, oddValue2KUpper As Double
		If optData1.Checked Then
			If gs_pvarnumber <> 2 Then
				g_message = "変数を２つ選んで下さい。"
				GoTo cmdOdds_Click_Error
			End If
			errorcode = stat_makedata(4)
			If errorcode = 1 Then GoTo cmdOdds_Click_Error
			
			' This handler categorises with stat_setcategory, not the _c variant that the other
			' handlers call.
			errorcode = stat_setcategory(0, 1)
			If errorcode = 1 Then GoTo cmdOdds_Click_Error
		Else 
			ReDim gs_cat(1)
			
			gs_cat(0) = g_rownumber(g_currentpage)
			gs_cat(1) = g_colnumber(g_currentpage)
			
			ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)
			
			For Nstart = 1 To gs_cat(0)
				For Nend = 1 To gs_cat(1)
					gs_catdata(Nstart - 1, Nend - 1) = g_grid(g_currentpage, Nstart, Nend)
				Next Nend
			Next Nstart
		End If
		
		coldim = gs_cat(0)
		rowdim = gs_cat(1)
		
		If coldim <> 2 Or rowdim <> 2 Then
			g_message = "2×2分割表以外では使えません。"
			GoTo cmdOdds_Click_Error
		End If
		'層化していない
		categorydensity = 0
		For loop1 = 0 To 1
			For loop2 = 0 To 1
				categorydensity = categorydensity + gs_catdata(loop1, loop2)
			Next loop2
		Next loop1
		
		If gs_Yates = 1 Then
			Yates = 1
		Else 
			Yates = 0
		End If
		chisq = ((Math.Abs(gs_catdata(0, 1) - gs_catdata(1, 0)) - Yates) ^ 2) / (gs_catdata(0, 1) + gs_catdata(1, 0))
		chi2test = 1
		Dim categorydensity1 As Double
		categorydensity1 = pchi2_dist(chi2test, chisq)
		
		minValue = gs_catdata(0, 1)
		maxValue = gs_catdata(1, 0)
		If minValue < maxValue Then
			rateValue = maxValue / (minValue + 1)
			Fdf1 = (2 * minValue + 2)
			Fdf2 = (2 * maxValue)
		Else 
			rateValue = minValue / (maxValue + 1)
			Fdf1 = (2 * maxValue + 2)
			Fdf2 = (2 * minValue)
		End If
		
		categorydensity1 = pf_dist(Fdf1, Fdf2, rateValue)
		
		' ###### オッズを求める ######
		oddValue1 = minValue / maxValue
		oddValue1KLower = minValue / (maxValue + 1)
		Fdf1 = 2 * maxValue + 2
		Fdf2 = 2 * minValue
		oddValue1KLower = oddValue1KLower / vf_dist(Fdf1, Fdf2, gs_sigvalue / 2)
		
		oddValue1KUpper = (minValue + 1) / maxValue
		Fdf1 = 2 * minValue + 2
		Fdf2 = 2 * maxValue
		oddValue1KUpper = oddValue1KUpper * vf_dist(Fdf1, Fdf2, gs_sigvalue / 2)
		
		' The c/b interval mirrors the b/c one with b and c swapped, so the same degree-of-freedom
		' pairs appear with lower and upper roles exchanged.
		oddValue2 = maxValue / minValue
		oddValue2KLower = maxValue / (minValue + 1)
		Fdf1 = 2 * minValue + 2
		Fdf2 = 2 * maxValue
		oddValue2KLower = oddValue2KLower / vf_dist(Fdf1, Fdf2, gs_sigvalue / 2)
		
		oddValue2KUpper = (maxValue + 1) / minValue
		Fdf1 = 2 * maxValue + 2
		Fdf2 = 2 * minValue
		oddValue2KUpper = oddValue2KUpper * vf_dist(Fdf1, Fdf2, gs_sigvalue / 2)
		' ###### オッズ比算出終了 ######
		
		'結果の表示
		Dim w1Renamed As String = "患者・対照研究の場合"
		resprint(w1Renamed)
		w1Renamed = "1-to-1対応2×2分割表のオッズ比区間推定"
		resprint(w1Renamed)
		w1Renamed = ""
		resprint(w1Renamed)
		' The confidence level is printed as 100(1 − α); for example, α = 0.05 shows 95.0.
		w1Renamed = Format(100 * (1 - gs_sigvalue), "0.0") & "%信頼区間"
		resprint(w1Renamed)
		w1Renamed = "オッズ比 (b/c) = " & Format(oddValue1, "0.000")
		resprint(w1Renamed)
		w1Renamed = "  " _
			& Format(oddValue1KLower, "0.000") _
			& " ≦オッズ比(b/c)≦ " _
			& Format(oddValue1KUpper, "0.000")
		resprint(w1Renamed)
		
		w1Renamed = "オッズ比 (c/b) = " & Format(oddValue2, "0.000")
		resprint(w1Renamed)
		w1Renamed = "  " _
			& Format(oddValue2KLower, "0.000") _
			& " ≦オッズ比(c/b)≦ " _
			& Format(oddValue2KUpper, "0.000")
		resprint(w1Renamed)
		
		g_restextcaption = "オッズ比推定"
		If IsNothing(g_frmResultText) = False Then
			g_frmResultText.Dispose()
		End If
		g_frmResultText = New frmResultText
		
		Exit Sub
		
cmdOdds_Click_Error: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

    ''' <summary>
    ''' Cohen's kappa, optionally weighted, on a square table: κ = 1 − (observed weighted
    ''' disagreement) / (weighted disagreement expected from the margins).
    ''' </summary>
    Private Sub cmdKappa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKappa.Click
        '****************************************************
        '* κ（カッパ）係数                                 *
        '* 重みづけκ（カッパ）係数         *
        '* pvarcode(startcode to endcode),dim (rowdim,coldim)*
        '* ncase=data numbers                               *
        '****************************************************

        On Error GoTo cmdKappa_Click_Error

        g_message = "処理できません。"

        Dim ncase, rowdim, coldim, icode, colrowdim As Integer
        Dim categoryrow, categorycol As Integer
        Dim categorydensity As Double

        Dim Nstart, Nend, loop1, loop2, Yates, d1, d2, i1, i2, errorcode, errorcode2, ierror As Integer
        Dim Fvalue1 As Double

        If optData1.Checked Then
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ選んで下さい。"
                GoTo cmdKappa_Click_Error
            End If
            errorcode = stat_makedata(4)
            If errorcode = 1 Then GoTo cmdKappa_Click_Error
            errorcode = stat_setcategory_c(0, 1)
            If errorcode = 1 Then GoTo cmdKappa_Click_Error
        Else
            ' For grid data, kappa still calls stat_makedata(4), and the table size comes from
            ' gs_recnumber(0) and gs_varnumber rather than from the page's row and column counts.
            ' The cells themselves are still read from g_grid.
            errorcode = stat_makedata(4)
            If errorcode = 1 Then GoTo cmdKappa_Click_Error
            ReDim gs_cat(1)

            gs_cat(0) = gs_recnumber(0)
            gs_cat(1) = gs_varnumber

            ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)

            For Nstart = 1 To gs_cat(0)
                For Nend = 1 To gs_cat(1)
                    gs_catdata(Nstart - 1, Nend - 1) = g_grid(g_currentpage, Nstart, Nend)
                Next Nend
            Next Nstart
        End If

        coldim = gs_cat(0)
        rowdim = gs_cat(1)

        ' Any square table is accepted, for example 3×3; unequal sizes are rejected.
        If coldim <> rowdim Then
            g_message = "行数と列数が等しい分割表以外では使えません。"
            GoTo cmdKappa_Click_Error
        End If
        '層化していない

        '****************************************************
        '  Kappa係数の算出
        '****************************************************
        ' Agreement density
        Dim handtable1() As Double
        Dim handtable2() As Double
        Dim handweight(,) As Double
        Dim datadensity As Double
        Dim handdensity1, handdensity2, handdensity3 As Double

        ReDim handtable1(coldim - 1)
        ReDim handtable2(rowdim - 1)
        datadensity = 0
        ' handtable1 holds totals over the first index and handtable2 totals over the second;
        ' datadensity becomes the grand total N.
        For loop1 = 0 To coldim - 1
            handtable1(loop1) = 0
            For loop2 = 0 To rowdim - 1
                handtable1(loop1) = handtable1(loop1) + gs_catdata(loop1, loop2)
                datadensity = datadensity + gs_catdata(loop1, loop2)
            Next loop2
        Next loop1

        For loop2 = 0 To rowdim - 1
            handtable2(loop2) = 0
            For loop1 = 0 To coldim - 1
                handtable2(loop2) = handtable2(loop2) + gs_catdata(loop1, loop2)
            Next loop1
        Next loop2

        ReDim handweight(coldim - 1, rowdim - 1)
        If cmbWeight.Text = "なし" Then
        End If
        ' 重みづけの指定
        For loop1 = 0 To coldim - 1
            For loop2 = 0 To rowdim - 1
                If loop1 = loop2 Then
                    handweight(loop1, loop2) = 0
                Else
                    If cmbWeight.Text = "なし" Then
                        handweight(loop1, loop2) = 1
                    ElseIf cmbWeight.Text = "１次" Then
                        handweight(loop1, loop2) = Math.Abs(loop1 - loop2)
                    ElseIf cmbWeight.Text = "２次" Then
                        handweight(loop1, loop2) = Math.Abs(loop1 - loop2) ^ 2
                    End If
                End If
            Next loop2
        Next loop1
        ' Kappa coefficient
        handdensity2 = 0
        handdensity3 = 0
        ' handdensity2 accumulates weight × observed count. handdensity3 accumulates weight ×
        ' first-index total × second-index total / N, the count expected from the margins.
        For loop1 = 0 To coldim - 1
            For loop2 = 0 To rowdim - 1
                ' Agreement Density 1
                handdensity2 = handdensity2 + handweight(loop1, loop2) * gs_catdata(loop1, loop2)
                ' Agreement Density 2 
                handdensity3 = handdensity3 + handweight(loop1, loop2) * handtable1(loop1) * handtable2(loop2) / datadensity
            Next loop2
        Next loop1

        ' Example for the 2×2 table [[20,5],[10,15]], unweighted: N = 50, first-index totals
        ' 25,25, second-index totals 30,20. Observed = 15 and expected = (25·20 + 25·30)/50 = 25,
        ' so κ = 1 − 15/25 = 0.4. For any 2×2 table all three weightings agree because |i−j| is 1.
        handdensity1 = 1 - handdensity2 / handdensity3
        '****************************************************

        '結果の表示
        Dim w1Renamed As String = "κ（カッパ）係数結果"
        resprint(w1Renamed)
        w1Renamed = ""
        resprint(w1Renamed)
        If (optData1.Checked) Then
            w1Renamed = "変数名行" & "　　" & gs_varname(0)
            resprint(w1Renamed)
            w1Renamed = "変数名列" & "　　" & gs_varname(1)
            resprint(w1Renamed)
        End If
        w1Renamed = "データ数" & "　　" & Format(datadensity, "")
        resprint(w1Renamed)
        w1Renamed = "分割数行" & "　　" & Format(gs_cat(0), "")
        resprint(w1Renamed)
        w1Renamed = "分割数列" & "　　" & Format(gs_cat(1), "")
        resprint(w1Renamed)
        w1Renamed = "重みづけ" & "　" & cmbWeight.Text
        resprint(w1Renamed)
        ' Cohen's kappa
        w1Renamed = "κ係数　　" & Format(handdensity1, g_dec)
        resprint(w1Renamed)

        ' These interpretation notes are printed as fixed text whatever value κ takes.
        w1Renamed = "注）0.4<κ≦0.6　中程度の一致"
        resprint(w1Renamed)
        w1Renamed = "　　0.6<κ≦0.8　かなりの一致"
        resprint(w1Renamed)
        w1Renamed = "　　0.8<κ　　　 ほぼ完全な一致"
        resprint(w1Renamed)

        g_restextcaption = "κ（カッパ）係数"
        If IsNothing(g_frmResultText) = False Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText

        Exit Sub

cmdKappa_Click_Error:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Recodes gs_data into xdata, the caller's array sized records × variables. The first value
    ''' seen, gs_data(0,0), becomes 0 and the next distinct value becomes 1. It returns 1 with
    ''' g_message set when a third value appears or only one value occurs, and 0 otherwise.
    ''' </summary>
    Private Function change01(ByRef xdata(,) As Double) As Integer
        '0-1データへの変換
        Dim loopN, loopV, index, loop3, errorcode As Integer
        Dim w1() As Object

        ' w1 : カテゴリーを参照
        On Error GoTo change01_Error
        ' w1 has 11 slots, but only indexes 0 to 2 are ever filled, because the scan returns as
        ' soon as a third distinct value is stored.
        ReDim w1(10)
        w1(0) = gs_data(0, 0)
        index = 1

        For loopN = 0 To gs_recnumber(0) - 1
            For loopV = 0 To gs_varnumber - 1
                errorcode = 0
                For loop3 = 0 To index - 1
                    If w1(loop3) = gs_data(loopN, loopV) Then
                        errorcode = 1
                        Exit For
                    End If
                Next loop3
                If errorcode = 0 Then
                    w1(index) = gs_data(loopN, loopV)
                    index = index + 1
                End If
                ' The message gives the 1-based record and variable of the first cell holding a
                ' third value. For example, a third value found at gs_data(4,1) is reported as
                ' (5,2).
                If index >= 3 Then
                    g_message = "Cochran Q 検定のデータのカテゴリは２つです。" _
                                & "(" _
                                & Format(loopN + 1, "") & "," _
                                & Format(loopV + 1, "") & ")"
                    Return 1
                End If
            Next loopV
        Next loopN
        ' This is reached with index 1 when every cell holds the same value.
        If index <> 2 Then
            g_message = "Cochran Q 検定のデータのカテゴリは２つです。"
            Return 1
        End If

        '0-1変換後
        For loopV = 0 To gs_varnumber - 1
            For loopN = 0 To gs_recnumber(0) - 1
                If gs_data(loopN, loopV) = w1(0) Then
                    xdata(loopN, loopV) = 0
                ElseIf gs_data(loopN, loopV) = w1(1) Then
                    xdata(loopN, loopV) = 1
                End If
            Next loopN
        Next loopV

        Return 0
' Any runtime error during the scan or the recoding ends here with a change01-specific message.
change01_Error:
        g_message = "0/1データへの変換で問題があります。(change01)"
        Return 1
    End Function

    ''' <summary>
    ''' Cochran's Q for two or more binary variables measured on the same records. It works only
    ''' from selected variables, because grid data is refused below.
    ''' </summary>
    Private Sub cmdCochran_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCochran.Click
        '****************************************************
        '* コクラン Q 検定                                  *
        '* pvarcode(startcode to endcode),dim (rowdim,coldim)*
        '* ncase=data numbers(scale)row × scale col         *
        '****************************************************

        On Error GoTo cmdCochran_Click_Error

        g_message = "処理できません。"

        Dim ncase, rowdim, colnumber, icode, colrowdim, chi2test As Integer
        Dim categoryrow, categorycol As Integer
        Dim categorydensity As Double

        Dim Nstart, Nend, loop1, loop2, Yates, d1, d2, i1, i2, errorcode, errorcode2, ierror As Integer
        Dim Fvalue1 As Double
        Dim xdata(,) As Double
        Dim handtable1() As Double
        Dim handtable2() As Double
        Dim handweight() As Double
        Dim datadensity As Double
        Dim handdensity1, handdensity2, handdensity3, handdensity4, handdensity5 As Double

        ' With gs_Yates = 1, 0.5 is subtracted from each |variable total − mean| before squaring.
        If gs_Yates = 1 Then
            handdensity5 = 1
        Else
            handdensity5 = 0
        End If

        If optData1.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo cmdCochran_Click_Error
            End If
            errorcode = stat_makedata(4)
            If errorcode = 1 Then GoTo cmdCochran_Click_Error

            ' ###### 0-1データへの変換 ######
            ' y=0,y!=0のカテゴリで0-1に変換
            ReDim xdata(gs_recnumber(0) - 1, gs_varnumber - 1)
            ' xdata is sized here before change01 fills it by reference.
            errorcode = change01(xdata)
            If errorcode = 1 Then GoTo cmdCochran_Click_Error
            ' ###### 0-1データへの変換 ######

        Else
            g_message = "分割表からの計算はできません。"
            GoTo cmdCochran_Click_Error
        End If

        rowdim = gs_recnumber(0)
        colnumber = gs_varnumber

        ReDim handtable2(colnumber - 1)
        ReDim handtable1(rowdim - 1)
        datadensity = 0
        ' handtable2 gets each variable's count of 1s and datadensity becomes their mean.
        ' handtable1 then gets each record's count of 1s.
        For loop2 = 0 To colnumber - 1
            handtable2(loop2) = 0
            For loop1 = 0 To rowdim - 1
                handtable2(loop2) = handtable2(loop2) + xdata(loop1, loop2)
            Next loop1
            datadensity = datadensity + handtable2(loop2)
        Next loop2
        datadensity = datadensity / colnumber
        For loop1 = 0 To rowdim - 1
            handtable1(loop1) = 0
            For loop2 = 0 To colnumber - 1
                handtable1(loop1) = handtable1(loop1) + xdata(loop1, loop2)
            Next loop2
        Next loop1
        handdensity2 = 0 : handdensity3 = 0 : handdensity4 = 0

        ' Cochran Q
        For loop2 = 0 To colnumber - 1
            handdensity2 = handdensity2 + (Math.Abs(handtable2(loop2) - datadensity) - handdensity5 * 0.5) ^ 2
        Next loop2
        For loop1 = 0 To rowdim - 1
            handdensity3 = handdensity3 + handtable1(loop1)
            handdensity4 = handdensity4 + (handtable1(loop1)) ^ 2
        Next loop1

        ' Q = k(k−1)·Σ(Tj − T̄)² / (k·ΣLi − ΣLi²). Example: k = 3 with records
        ' (1,1,0),(1,0,0),(1,1,1),(0,1,0) gives T = 3,3,1, mean 7/3 and squared deviations summing
        ' to 8/3. L = 2,1,3,1 gives ΣL = 7 and ΣL² = 15, so Q = 6·(8/3)/(21−15) ≈ 2.6667 with 2
        ' degrees of freedom.
        handdensity1 = colnumber * (colnumber - 1) * handdensity2 / ((colnumber * handdensity3) - handdensity4)

        chi2test = colnumber - 1
        Dim categorydensity1 As Double
        categorydensity1 = pchi2_dist(chi2test, handdensity1)

        '結果の表示
        Dim w1Renamed As String = "Cochran Q 検定結果"
        resprint(w1Renamed)
        w1Renamed = "変数名："
        ' Names before the last go through resprints with a trailing comma, and the last name goes
        ' through resprint.
        resprints(w1Renamed)
        For loop2 = 0 To colnumber - 1
            If loop2 < colnumber - 1 Then
                w1Renamed = gs_varname(loop2) & ", "
                resprints(w1Renamed)
            Else
                resprint(gs_varname(loop2))
            End If
        Next loop2
        w1Renamed = "変数数　　　" & Format(colnumber, "")
        resprint(w1Renamed)
        w1Renamed = "データ数　　" & Format(rowdim, "")
        resprint(w1Renamed)
        w1Renamed = "自由度　　　" & Format(chi2test, "")
        resprint(w1Renamed)
        w1Renamed = "χ2統計値　 " & Format(handdensity1, "0.0000")
        resprint(w1Renamed)
        ' Same one-sided/two-sided rule as the McNemar handler; the doubled value is the one
        ' compared with α.
        If gs_signif = 0 Or gs_signif = 1 Then
            w1Renamed = "片側確率Ｐ　" & Format(categorydensity1, "0.0000")
            resprint(w1Renamed)
        Else
            categorydensity1 = 2 * categorydensity1
            w1Renamed = "両側確率Ｐ　" & Format(categorydensity1, "0.0000")
            resprint(w1Renamed)
        End If
        w1Renamed = "有意水準α　" & Format(gs_sigvalue, "")
        resprint(w1Renamed)
        If (categorydensity1 < gs_sigvalue) Then
            w1Renamed = "Ｐ＜αより、群間に差があるといえる。"
            resprint(w1Renamed)
        Else
            w1Renamed = "Ｐ≧αより、群間に差があるといえない。"
            resprint(w1Renamed)
        End If

        g_restextcaption = "Cochran Q 検定"
        If IsNothing(g_frmResultText) = False Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText

        Exit Sub

cmdCochran_Click_Error:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
