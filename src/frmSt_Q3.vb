' Runs a two-sample t-test with pooled variance on data from one of three sources chosen by option
' buttons: rows grouped by the first selected variable, two selected per-group variables, or
' counts, means and variances typed into the form. The option handlers switch which controls are
' usable, so the summary text boxes and the primary-statistics button are never enabled at the
' same time. The test button fills the shared gs_ arrays (through stat_makedata and stat_mean, or
' from the text boxes) and then computes t, the p-value and a 95% interval. With two variables the
' result goes as text lines through resprint to a text window; with more, it goes as one row per
' group pair into g_resgriddata for a grid window.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmSt_Q3
    Inherits System.Windows.Forms.Form

    '==============================================================================
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click

		' Resets the summary inputs. The test reads a variance box only when it is non-empty, so
		' clearing it lets the standard deviation box be used instead.
		txtNo1.Text = ""
		txtNo2.Text = ""
		txtMean1.Text = ""
		txtMean2.Text = ""
		txtVar1.Text = ""
		txtVar2.Text = ""
		txtStdev1.Text = ""
		txtStdev2.Text = ""
		
	End Sub
	'==============================================================================
	Public Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click
		Dim category As Integer
		Dim selectdata As Integer
		Dim IntRtn As Integer
		
		On Error GoTo ErrorHandler
		
        ' Generic message that is shown when a later step fails without setting a more specific
        ' one. On Error also sends runtime errors to the same message box.
        Main.g_message = "処理できません。"
		
		' Grouped rows need at least two selected variables, while per-group data needs exactly
		' two. The summary option has no case here because optData3 disables this button.
		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
                Main.g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
			End If
			selectdata = 0
		ElseIf optData2.Checked = True Then 
			If gs_pvarnumber <> 2 Then
                Main.g_message = "変数を２つ選んで下さい。"
                GoTo ErrorHandler
			End If
			selectdata = 3
		End If

		
		' The steps run in order, each working on what the one before prepared, and a return of 1
		' stops the chain at the message box.
		IntRtn = stat_makedata(selectdata)
		If IntRtn = 1 Then
			GoTo ErrorHandler
		End If

		IntRtn = stat_primary()
		If IntRtn = 1 Then
			GoTo ErrorHandler
		End If

		IntRtn = stat_dispprim(category)
		If IntRtn = 1 Then
			GoTo ErrorHandler
		End If
		Exit Sub
		
ErrorHandler: 
        MsgBox(g_message, 48)
		Exit Sub
		
	End Sub
	'==============================================================================
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click

        g_frmSt_Set = New frmSt_Set
	End Sub
	'==============================================================================
	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
		Dim i As Double
		Dim groupi As Integer
		Dim groupj As Integer
		Dim sabun As Double
		Dim bunsan As Double
		Dim bunsanroot As Double
		Dim resfreedom() As Double, restvalue() As Double, resprob() As Double
		Dim s1, s2 As Double
		Dim IntRtn As Integer
		Dim selectdata As Integer
		Dim category As Integer
		Dim freedom As Double
		Dim tvalue As Double
		Dim prob As Double
		Dim CommStr As String
		
        On Error GoTo ErrorHandler
		
        g_message = "処理できません。"
		
		'危険率を求める	
		Select Case True
			'先頭列で群分け
			Case optData1.Checked
				' selectdata 0 asks stat_makedata to split rows by the first selected variable,
				' while the per-group branch below passes 3.
				selectdata = 0
				If gs_pvarnumber < 2 Then
                    g_message = "変数を２つ以上選択して下さい。"
                    GoTo ErrorHandler
				End If
				
				IntRtn = stat_makedata(selectdata)
				If IntRtn = 1 Then
					GoTo ErrorHandler
				End If
				
				' A t-test compares exactly two groups, so any grouping that yields more than two,
				' or only one, is rejected before means are computed.
				If gs_category > 2 Then
                    g_message = "群が３群以上になっています。"
                    GoTo ErrorHandler
				ElseIf gs_category = 1 Then 
                    g_message = "群が１群だけです。"
                    GoTo ErrorHandler
				End If
				
				' Unlike the make-data call, any nonzero positive return from stat_mean counts as
				' failure.
				IntRtn = stat_mean()
				If IntRtn >= 1 Then
					GoTo ErrorHandler
				End If
				
				'群別データから
			Case optData2.Checked = True
				selectdata = 3
				If gs_pvarnumber <> 2 Then
                    g_message = "変数を２つ選択して下さい。"
                    GoTo ErrorHandler
				End If
				
				IntRtn = stat_makedata(selectdata)
				If IntRtn = 1 Then
					GoTo ErrorHandler
				End If
				
				IntRtn = stat_mean()
				If IntRtn >= 1 Then
					GoTo ErrorHandler
				End If
				
				'集計から
			Case Else
				' Builds the same global shape the other sources produce: two variables, one
				' category holding two groups, and one slot per group for count, mean and
				' variance. Because gs_varnumber is set to 2, the two-group path below runs.
				ReDim gs_vardata(1)
				ReDim gs_varname(1)
				gs_varnumber = 2
				gs_vardata(0) = 1
				gs_vardata(1) = 2
                gs_varname(0) = "群１"
                gs_varname(1) = "群２"

                ReDim gs_cat(0)
				gs_cat(0) = 2
				
				ReDim gs_catname1(1)
				ReDim gs_no(1)
				ReDim gs_mean(1)
				ReDim gs_var(1)

                ' Each count must be above 1, since n-1 appears in the pooled-variance
                ' denominator, and no more than ten million. Anything else goes to the data-error
                ' message.
                If Val(txtNo1.Text) <= 1 Or Val(txtNo1.Text) > 10000000.0# Then
                    GoTo ErrorData
                End If
                If Val(txtNo2.Text) <= 1 Or Val(txtNo2.Text) > 10000000.0# Then
                    GoTo ErrorData
                End If

                ' Negative variance or standard deviation is rejected for either group.
                If Val(txtVar1.Text) < 0 Or Val(txtStdev1.Text) < 0 Then
                    GoTo ErrorData
                End If

                If Val(txtVar2.Text) < 0 Or Val(txtStdev2.Text) < 0 Then
                    GoTo ErrorData
                End If

                gs_no(0) = Val(txtNo1.Text)
				gs_no(1) = Val(txtNo2.Text)
				
				gs_mean(0) = Val(txtMean1.Text)
				gs_mean(1) = Val(txtMean2.Text)
				
				' A typed variance wins over a standard deviation. For example, a stdev of 3
				' becomes a variance of 9. If both boxes are blank, the slot keeps the 0 left by
				' ReDim.
				If txtVar1.Text <> "" Then
					gs_var(0) = Val(txtVar1.Text)
				ElseIf txtStdev1.Text <> "" Then 
					gs_var(0) = (Val(txtStdev1.Text)) ^ 2
				End If
				
				If txtVar2.Text <> "" Then
					gs_var(1) = Val(txtVar2.Text)
				ElseIf txtStdev2.Text <> "" Then 
					gs_var(1) = (Val(txtStdev2.Text)) ^ 2
				End If
				
		End Select
		
		'変数が２つの時
		If gs_varnumber = 2 Then
			
			' Worked example: n = 10 and 12, variances 4 and 9, means differ by 3. That gives df
			' 20, s1 = sqrt(120/22) ≈ 2.335, pooled variance (9·4 + 11·9)/20 = 6.75, root ≈ 2.598,
			' and t ≈ 2.335·3/2.598 ≈ 2.70.
			freedom = gs_no(0) + gs_no(1) - 2
			s1 = ((gs_no(0) * gs_no(1)) / (gs_no(0) + gs_no(1))) ^ 0.5 
			sabun = gs_mean(0) - gs_mean(1)
			bunsan = ((gs_no(0) - 1) * (gs_var(0)) + (gs_no(1) - 1) * (gs_var(1))) / ((gs_no(0) - 1) + (gs_no(1) - 1))
			bunsanroot = (bunsan) ^ 0.5 
			tvalue = s1 * sabun / bunsanroot
			
            'ｐ値の求める
            prob = pt_dist(freedom, Math.Abs(tvalue))

            '２つの群の平均値間の差の95％信頼区間を求める
            s2 = CDbl(sabun + (bunsanroot / s1) * vt_dist(freedom, 0.975))
            ' s1 appears on its own right-hand side here, so s2 must be computed first. After this
            ' line s1 holds the second interval bound, not the size factor.
            s1 = CDbl(sabun + (bunsanroot / s1) * vt_dist(freedom, 0.025))

            '結果を出力する処理

            'タイトルの印字
            CommStr = "ｔ検定結果"
            ' Each resprint call adds one line to the text result. An empty string gives a blank
            ' line.
            resprint(CommStr)
            CommStr = ""
            resprint(CommStr)

            ' Summary input has no real variable names, so the name lines are printed only for the
            ' other two sources.
            If optData3.Checked = False Then

                '群の名称を印字する
                CommStr = "変数名１　" & gs_varname(0)
                resprint(CommStr)

                CommStr = "変数名２　" & gs_varname(1)
                resprint(CommStr)
            End If

            ' データ数を印字する
            CommStr = "データ数１　" & Format(gs_no(0), "")
            resprint(CommStr)

            CommStr = "データ数２　" & Format(gs_no(1), "")
            resprint(CommStr)

            '平均値を印字する
            CommStr = "平均値１　　" & Format(gs_mean(0), g_dec)
            resprint(CommStr)

            CommStr = "平均値２　　" & Format(gs_mean(1), g_dec)
            resprint(CommStr)

            '不偏分散
            CommStr = "不偏分散１　" & Format(gs_var(0), g_dec)
            resprint(CommStr)

            CommStr = "不偏分散２　" & Format(gs_var(1), g_dec)
            resprint(CommStr)

            CommStr = "自由度　　　" & Format(freedom, "")
            resprint(CommStr)

            CommStr = "ｔ統計値　　" & Format(tvalue, g_dec)
            resprint(CommStr)

            '両側確率か片側確率か
            If gs_signif = 1 Then '片側確率
                CommStr = "片側確率Ｐ　" & Format(prob, g_dec)
                resprint(CommStr)
            Else '両側確率
                ' pt_dist's result is doubled for the two-sided case. That doubled value is what
                ' is printed and compared with gs_sigvalue.
                prob = 2 * prob
                CommStr = "両側確率Ｐ　" & Format(prob, g_dec)
                resprint(CommStr)
            End If

            CommStr = "有意水準α　" & Format(gs_sigvalue, "")
            resprint(CommStr)

            ' The decision uses whichever probability was just printed, one-sided or two-sided,
            ' against the significance level.
            If prob < gs_sigvalue Then
                CommStr = "Ｐ＜αより、２群の平均値間に差があるといえる。"
            Else
                CommStr = "Ｐ≧αより、２群の平均値間に差があるといえない。"
            End If
            resprint(CommStr)
            CommStr = ""
            resprint(CommStr)
            CommStr = "群１-群２の差の95%信頼区間"
            resprint(CommStr)
            CommStr = "　" & Format(s2, g_dec) & " <= 差 <= " & Format(s1, g_dec)
            resprint(CommStr)

            g_restextcaption = "ｔ検定"
            ' Only one text result window is kept in the global. Any earlier one is disposed
            ' before the new one replaces it.
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText


            '変数が３つ以上の時
        Else
            ' Selected variables are treated as two halves, and each variable in the first half is
            ' paired with the one at the same offset in the second half. For example, 6 variables
            ' give 3 pairs: (0,3), (1,4) and (2,5).
            category = gs_varnumber / 2

            ReDim resfreedom(category - 1)
            ReDim restvalue(category - 1)
            ReDim resprob(category - 1)

            For i = 0 To category - 1

                groupi = i
                groupj = category + i

                ' The same pooled-variance t formula as the two-variable case, applied to one pair
                ' per pass, with results stored by pair index.
                freedom = gs_no(groupi) + gs_no(groupj) - 2
                s1 = ((gs_no(groupi) * gs_no(groupj)) / (gs_no(groupi) + gs_no(groupj))) ^ 0.5
                sabun = gs_mean(groupi) - gs_mean(groupj)
                bunsan = ((gs_no(groupi) - 1) * (gs_var(groupi)) + (gs_no(groupj) - 1) * (gs_var(groupj))) / ((gs_no(groupi) - 1) + (gs_no(groupj) - 1))
                bunsanroot = (bunsan) ^ 0.5
                tvalue = s1 * sabun / bunsanroot

                'ｐ値の求める
                prob = pt_dist(freedom, Math.Abs(tvalue))

                resfreedom(i) = freedom
                restvalue(i) = tvalue
                If gs_signif = 1 Then '片側確率
                    resprob(i) = prob
                Else '両側確率
                    resprob(i) = 2 * prob
                End If

            Next

            g_resgridcaption = "ｔ検定結果"
            g_resgridrow = category
            g_resgridcol = 3
            ' Row 0 holds headers, so the array is sized category+1 by 4 and pair i is written to
            ' row i+1.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = gs_pvarname(0) & "別"
            g_resgriddata(0, 1) = "自由度"
            g_resgriddata(0, 2) = "ｔ値"
            If gs_signif = 1 Then '片側確率
                g_resgriddata(0, 3) = "片側確率"
            Else
                g_resgriddata(0, 3) = "両側確率"
            End If
            For i = 0 To category - 1
                ' The row label is read from column 0 of the current grid page, at the index
                ' stored in gs_vardata(i+1).
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, 0, gs_vardata(i + 1))
                g_resgriddata(i + 1, 1) = Format(resfreedom(i), "")
                g_resgriddata(i + 1, 2) = Format(restvalue(i), "0.0000")
                g_resgriddata(i + 1, 3) = Format(resprob(i), "0.0000")
            Next i
            ' As with the text window, any previous grid window is disposed so the global holds
            ' only the new one.
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid

            ' The grid window is formatted after it is created, using the same four-decimal
            ' pattern applied to the t and probability cells.
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.0000")

        End If
        Exit Sub
		
ErrorData: 
        MsgBox("設定データに誤りがあります。", 48)
        Exit Sub

ErrorHandler: 
        MsgBox(g_message, 48)
        Exit Sub
		
	End Sub
	'==============================================================================
	Private Sub frmSt_Q3_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


		' Places the form 25 pixels from the top and right edges of the MDI parent.
		Me.Top = 25
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
		' Starts in the same state as the two raw-data options: summary inputs disabled and the
		' primary-statistics button enabled.
		lblNo.Enabled = False
		lblMean.Enabled = False
		lblVar.Enabled = False
		cmdClear.Enabled = False
		lblGroup1.Enabled = False
		lblGroup2.Enabled = False
		txtNo1.Enabled = False
		txtNo2.Enabled = False
		txtMean1.Enabled = False
		txtMean2.Enabled = False
		txtVar1.Enabled = False
		txtVar2.Enabled = False
		txtStdev1.Enabled = False
		txtStdev2.Enabled = False
		cmdPrimary.Enabled = True
		gs_missing = 0
		
	End Sub
	'==============================================================================
	Private Sub frmSt_Q3_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        ' Clears the global reference so other code can see that this form is closed.
        g_frmSt_Q3 = Nothing
		
	End Sub
	'==============================================================================
	Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
		' Raw-data sources take their values from the grid, so the summary inputs are disabled and
		' primary statistics become available.
		lblNo.Enabled = False
		lblMean.Enabled = False
		lblVar.Enabled = False
		cmdClear.Enabled = False
		lblGroup1.Enabled = False
		lblGroup2.Enabled = False
		txtNo1.Enabled = False
		txtNo2.Enabled = False
		txtMean1.Enabled = False
		txtMean2.Enabled = False
		txtVar1.Enabled = False
		txtVar2.Enabled = False
		txtStdev1.Enabled = False
		txtStdev2.Enabled = False
		cmdPrimary.Enabled = True
	End Sub
	'==============================================================================
	Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
		lblNo.Enabled = False
		lblMean.Enabled = False
		lblVar.Enabled = False
		cmdClear.Enabled = False
		lblGroup1.Enabled = False
		lblGroup2.Enabled = False
		txtNo1.Enabled = False
		txtNo2.Enabled = False
		txtMean1.Enabled = False
		txtMean2.Enabled = False
		txtVar1.Enabled = False
		txtVar2.Enabled = False
		txtStdev1.Enabled = False
		txtStdev2.Enabled = False
		cmdPrimary.Enabled = True
	End Sub
	'==============================================================================
	Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged
		' Summary mode has no raw rows to describe, so the entry boxes are enabled and the
		' primary-statistics button is turned off.
		lblNo.Enabled = True
		lblMean.Enabled = True
		lblVar.Enabled = True
		cmdClear.Enabled = True
		lblGroup1.Enabled = True
		lblGroup2.Enabled = True
		txtNo1.Enabled = True
		txtNo2.Enabled = True
		txtMean1.Enabled = True
		txtMean2.Enabled = True
		txtVar1.Enabled = True
		txtVar2.Enabled = True
		txtStdev1.Enabled = True
		txtStdev2.Enabled = True
		cmdPrimary.Enabled = False
	End Sub
    '==============================================================================
    Private Sub frmSt_Q3_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        ' A click anywhere on the form gives it focus.
        Me.Focus()
    End Sub
    '==============================================================================
End Class
