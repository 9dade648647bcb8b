' Handles the correlation button by picking one of four paths from the data option (optData1) and
' the number of selected variables (gs_pvarnumber), then reporting Pearson correlations with
' t-test significance. Each path first fills the shared gs_ arrays through stat_makedata with a
' mode code, then either computes r in place or calls the module's correlation routines. Small
' cases are written line by line through resprint and shown in a new frmResultText, while larger
' cases fill the global g_resgriddata table and open frmResultGrid, whose number formats are set
' after it is created. Any failing call or runtime error jumps to ErrorHandler, which shows
' g_message.
Option Compare Text
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmSt_Correl
	Inherits System.Windows.Forms.Form
	
	'クリック (相関係数)
    Private Sub cmdCorrel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCorrel.Click
		Dim i As Integer
		Dim j, k, m As Integer
		Dim leftP, rightP As Double
		Dim f As Double
		Dim x(0 To 2), y(0 To 2) As Double
		Dim num As Integer
		Dim meX, meY, seX, seY, cov, r, tn As Double
		Dim z, pt As Double
		Dim endSw As Integer
		Dim pc(,,) As Double
		Dim pv(,,) As Double
		Dim nc(,,) As Integer
		Dim nc2(,) As Integer
		Dim resstr As String
		
		'エラーならば終了
		On Error GoTo ErrorHandler
		' Default text shown by ErrorHandler; only the variable-count checks replace it, so failed
		' helper calls and runtime errors show this message.
		g_message = "処理できません。"
		
		' The grouped-data option needs at least three selections: exactly three gives a text
		' report per pair, more gives a grid per group.
		If optData1.Checked = True Then
			If gs_pvarnumber < 3 Then
				g_message = "変数を３つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			If gs_pvarnumber = 3 Then
				'データ作成関数の呼出し
				i = stat_makedata(1)
				' The data builders and analysis routines here return 1 on failure, which ends the
				' click through ErrorHandler.
				If i = 1 Then GoTo ErrorHandler
				
				'変数の数（群別にあるので / 2　が本当の変数の数）
				category = gs_varnumber \ 2
				
				'相関分析関数の呼出し
				i = st_correl
				' st_correl fills cpstat, one entry per variable pair, with r, t and a one-sided
				' p.
				If i = 1 Then GoTo ErrorHandler
				
				resstr = "相関係数結果"
				resprint(resstr)
				
				' Pair j uses variables 2j and 2j+1; for example, gs_varnumber 6 gives category 3
				' and pairs (0,1), (2,3), (4,5).
				For j = 0 To category - 1
					resstr = ""
					resprint(resstr)
					resstr = "変数１　　　　　" & gs_varname(2 * j)
					resprint(resstr)
					
					resstr = "変数２　　　　　" & gs_varname(2 * j + 1)
					resprint(resstr)
					
					
					' The count of the pair's first variable is the one shown.
					resstr = "データ数　　　　" & Format(gs_recnumber(2 * j), "")
					resprint(resstr)
					
					'相関係数の表示
					resstr = "相関係数　　　　" & Format(cpstat(j).r, "0.000")
					resprint(resstr)
					
					'==================================================
					'  相関係数の検定(t検定)
					'   H0 : p = 0.0
					'   t = r / SQRT(1-r^2) * SQRT(n-2)
					'==================================================
					
					'１になった時　t -> ∞になるので検定できない
					If Math.Abs(cpstat(j).r) < 1.0# And cpstat(j).p <> -9.99999999E+99 Then
						
						'ｔ統計値の表示
						resstr = "ｔ統計値　　　　" & Format(cpstat(j).t, "0.000")
						resprint(resstr)
						
						'有意確率
						If gs_signif = 1 Then
							'片側検定
							z = cpstat(j).p
							' The p value is one-sided, so it is only clamped to 1 here.
							If (z > 1.0#) Then
								z = 1.0#
							End If
							
							resstr = "片側確率Ｐ　　　" & Format(z, "0.0000")
							resprint(resstr)
							
						Else
							'両側検定
							z = 2.0# * cpstat(j).p
							' Doubling for a two-sided test can pass 1 (for example p 0.7 gives
							' 1.4), so the value is clamped to 1.
							If (z > 1.0#) Then
								z = 1.0#
							End If
							
							resstr = "両側確率Ｐ　　　" & Format(z, "0.0000")
							resprint(resstr)
						End If
						
						'有意水準
						resstr = "有意水準α　　　" & Format(gs_sigvalue, "")
						resprint(resstr)
						
						'検定の結果
						If z < gs_sigvalue Then
							' Significance needs P strictly below alpha; P equal to alpha counts
							' as not significant.
							resstr = "Ｐ＜αより、相関係数は 0 と比較して差があるといえる。"
							resprint(resstr)
						Else
							resstr = "Ｐ≧αより、相関係数は 0 と比較して差があるといえない。"
							resprint(resstr)
						End If
						
					Else
						' Reached when |r| is 1 or p holds the marker value, since t cannot be
						' formed.
						resstr = "検定は実行できません。"
						resprint(resstr)
					End If
				Next j
				
				
				g_restextcaption = "相関係数"
				' Any earlier text result window is disposed before the global is pointed at a new
				' one, so only one stays alive.
				If Not IsNothing(g_frmResultText) Then
					g_frmResultText.Dispose()
				End If
				g_frmResultText = New frmResultText
				
			ElseIf gs_pvarnumber > 3 Then 
				
				' Minimal arrays so pv and pc exist before either branch resizes them.
				ReDim pv(0, 0, 0)
				ReDim pc(0, 0, 0)
				
				' With chkCorrel2, mode 101 is used and each pair uses only rows where both cells
				' are non-empty, so counts can differ per pair; otherwise every row counts.
				If chkCorrel2.Checked Then
					
					i = stat_makedata(101)
					If i = 1 Then GoTo ErrorHandler
					
					category = gs_category
					' Columns are grouped by group: variable m of group j sits in column j*num+m;
					' for example gs_varnumber 6 and 2 groups give num 3, and group 1, variable 2
					' is column 5.
					num = gs_varnumber \ gs_category
					
					ReDim pv(category - 1, num - 1, num - 1)
					ReDim pc(category - 1, num - 1, num - 1)
					ReDim nc(category - 1, num - 1, num - 1)
					
					For j = 0 To category - 1
						For m = 0 To num - 1
							For k = 0 To num - 1
								
								endSw = 0
								
								meX = 0.0#
								meY = 0.0#
								seX = 0.0#
								seY = 0.0#
								cov = 0.0#
								
								
								' The row count of the group's first column is used for every pair
								' in that group.
								For i = 0 To gs_recnumber(j * num) - 1
									' A blank cell in either column drops the whole row from this
									' pair only.
									If CStr(gs_data(i, j * num + m)) <> "" And CStr(gs_data(i, j * num + k)) <> "" Then
										meX = meX + gs_data(i, j * num + m)
										meY = meY + gs_data(i, j * num + k)
										seX = seX + gs_data(i, j * num + m) ^ 2
										seY = seY + gs_data(i, j * num + k) ^ 2
										cov = cov + gs_data(i, j * num + m) * gs_data(i, j * num + k)
										endSw = endSw + 1
									End If
								Next i
								
								' Moments divide by n: variance is E[x²]-mean² and covariance
								' E[xy]-meanX·meanY; n cancels in r. For x=1,2,3 and y=2,4,6:
								' seX=2/3, seY=8/3, cov=4/3, r=(4/3)/√(16/9)=1.
								meX = meX / endSw
								meY = meY / endSw
								seX = seX / endSw - meX ^ 2
								seY = seY / endSw - meY ^ 2
								cov = cov / endSw - meX * meY
								
								r = cov / (seX * seY) ^ 0.5
								' t uses |r|, so it is never negative; for example r=0.6 and n=11
								' give 0.6·3/0.8=2.25, and pt_dist with n-2 degrees of freedom
								' gives the one-sided p.
								tn = Math.Abs(r) * (endSw - 2) ^ 0.5 / (1 - r ^ 2) ^ 0.5
								pv(j, m, k) = r
								nc(j, m, k) = endSw
								' At least one degree of freedom is needed; otherwise the marker
								' value is stored, and the grid prints a blank for it.
								If (endSw > 2) Then
									pc(j, m, k) = pt_dist((endSw - 2), tn)
								Else
									pc(j, m, k) = -9.99999999E+99
								End If
							Next k
						Next m
					Next j
					
				Else
					
					' Mode 1 with no blank check: every row of the group enters every pair, so all
					' counts in a group match.
					i = stat_makedata(1)
					If i = 1 Then GoTo ErrorHandler
					
					category = gs_category
					num = gs_varnumber \ gs_category
					
					ReDim pv(category - 1, num - 1, num - 1)
					ReDim pc(category - 1, num - 1, num - 1)
					ReDim nc(category - 1, num - 1, num - 1)
					
					'群ごとに相関係数を求める
					For j = 0 To category - 1
						For m = 0 To num - 1
							For k = 0 To num - 1
								
								' The whole num×num matrix is computed, including the diagonal and
								' both triangles.
								endSw = 0
								
								meX = 0.0#
								meY = 0.0#
								seX = 0.0#
								seY = 0.0#
								cov = 0.0#
								
								For i = 0 To gs_recnumber(j * num) - 1
									meX = meX + gs_data(i, j * num + m)
									meY = meY + gs_data(i, j * num + k)
									seX = seX + gs_data(i, j * num + m) ^ 2
									seY = seY + gs_data(i, j * num + k) ^ 2
									cov = cov + gs_data(i, j * num + m) * gs_data(i, j * num + k)
									endSw = endSw + 1
								Next i
								
								meX = meX / endSw
								meY = meY / endSw
								seX = seX / endSw - meX ^ 2
								seY = seY / endSw - meY ^ 2
								cov = cov / endSw - meX * meY
								
								r = cov / (seX * seY) ^ 0.5
								tn = Math.Abs(r) * (endSw - 2) ^ 0.5 / (1 - r ^ 2) ^ 0.5
								pv(j, m, k) = r
								nc(j, m, k) = endSw
								If (endSw > 2) Then
									pc(j, m, k) = pt_dist((endSw - 2), tn)
								Else
									pc(j, m, k) = -9.99999999E+99
								End If
							Next k
						Next m
					Next j
				End If
				
				' Each group takes two or three blocks (r, p, and counts only with chkCorrel2) of
				' num+1 rows: one label row plus num variable rows.
				If chkCorrel2.Checked Then
					g_resgridrow = 3 * (num + 1) * category
				Else
					g_resgridrow = 2 * (num + 1) * category
				End If
				
				g_resgridcol = num
				g_resgridcaption = "相関係数"
				' Row 0 holds the column headers and column 0 the row labels, so the data starts
				' at row and column 1.
				ReDim g_resgriddata(g_resgridrow, g_resgridcol)
				
				For m = 0 To num - 1
					g_resgriddata(0, m + 1) = gs_orgname(m + 1)
				Next m
				
				For j = 0 To category - 1
					If chkCorrel2.Checked Then
						' Group j's r block label sits at row 3j(num+1)+1; for example num 3 and j
						' 1 give label row 13 and matrix rows 14–16.
						g_resgriddata(3 * j * (num + 1) + 1, 0) = "相関係数　群 " & gs_catname1(j)
						
						For m = 0 To num - 1
							g_resgriddata(3 * j * (num + 1) + m + 2, 0) = gs_orgname(m + 1)
						Next m
						
						' Without asterisks, raw r is shown and the diagonal is forced to 1; with
						' them, r to three decimals plus the ptoasta mark, and the diagonal left
						' blank.
						If Not chkAsta.Checked Then
							For i = 0 To num - 1
								For k = 0 To num - 1
									If i = k Then
										g_resgriddata(3 * j * (num + 1) + i + 2, k + 1) = Format(1, "")
									Else
										g_resgriddata(3 * j * (num + 1) + i + 2, k + 1) = Format(pv(j, i, k), "")
									End If
								Next k
							Next i
						Else
							' f turns the stored one-sided p into a two-sided one when gs_signif
							' is not 1.
							If gs_signif = 1 Then
								f = 1.0#
							Else
								f = 2.0#
							End If
							
							For i = 0 To num - 1
								For k = 0 To num - 1
									If i = k Then
										g_resgriddata(3 * j * (num + 1) + i + 2, k + 1) = ""
									Else
										g_resgriddata(3 * j * (num + 1) + i + 2, k + 1) = Format(pv(j, i, k), "0.000") & ptoasta(0, f * pc(j, i, k))
									End If
								Next k
							Next i
						End If
						
						If gs_signif = 1 Then
							f = 1.0#
							' The p block follows at (3j+1)(num+1)+1, labelled one- or two-sided
							' to match f.
							g_resgriddata((3 * j + 1) * (num + 1) + 1, 0) = "片側確率　群 " & gs_catname1(j)
						Else
							f = 2.0#
							g_resgriddata((3 * j + 1) * (num + 1) + 1, 0) = "両側確率　群 " & gs_catname1(j)
						End If
						
						For m = 0 To num - 1
							g_resgriddata((3 * j + 1) * (num + 1) + m + 2, 0) = gs_orgname(m + 1)
						Next m
						
						For i = 0 To num - 1
							For k = 0 To num - 1
								If i = k Then
									g_resgriddata((3 * j + 1) * (num + 1) + i + 2, k + 1) = ""
								ElseIf pc(j, i, k) = -9.99999999E+99 Then
									g_resgriddata((3 * j + 1) * (num + 1) + i + 2, k + 1) = ""
								Else
									g_resgriddata((3 * j + 1) * (num + 1) + i + 2, k + 1) = Format(f * pc(j, i, k), "")
								End If
							Next k
						Next i
						
						
						' The count block comes third; its diagonal shows how many rows held that
						' variable.
						g_resgriddata((3 * j + 2) * (num + 1) + 1, 0) = "データ数　群 " & gs_catname1(j)
						
						For m = 0 To num - 1
							g_resgriddata((3 * j + 2) * (num + 1) + m + 2, 0) = gs_orgname(m + 1)
						Next m
						
						For i = 0 To num - 1
							For k = 0 To num - 1
								If i = k Then
									g_resgriddata((3 * j + 2) * (num + 1) + i + 2, k + 1) = Format(nc(j, i, k), "")
								Else
									g_resgriddata((3 * j + 2) * (num + 1) + i + 2, k + 1) = Format(nc(j, i, k), "")
								End If
							Next k
						Next i
					Else
						g_resgriddata(2 * j * (num + 1) + 1, 0) = "相関係数　群 " & gs_catname1(j)
						' Without chkCorrel2 every pair in a group shares one count, so a single N
						' from nc(j,0,0) goes into the label row.
						g_resgriddata(2 * j * (num + 1) + 1, 1) = "N=" & Format(nc(j, 0, 0), "")
						
						For m = 0 To num - 1
							g_resgriddata(2 * j * (num + 1) + m + 2, 0) = gs_orgname(m + 1)
						Next m
						
						If Not chkAsta.Checked Then
							For i = 0 To num - 1
								For k = 0 To num - 1
									If i = k Then
										g_resgriddata(2 * j * (num + 1) + i + 2, k + 1) = Format(1, "")
									Else
										g_resgriddata(2 * j * (num + 1) + i + 2, k + 1) = Format(pv(j, i, k), "")
									End If
								Next k
							Next i
						Else
							If gs_signif = 1 Then
								f = 1.0#
							Else
								f = 2.0#
							End If
							
							For i = 0 To num - 1
								For k = 0 To num - 1
									If i = k Then
										g_resgriddata(2 * j * (num + 1) + i + 2, k + 1) = ""
									Else
										g_resgriddata(2 * j * (num + 1) + i + 2, k + 1) = Format(pv(j, i, k), "0.000") & ptoasta(0, f * pc(j, i, k))
									End If
								Next k
							Next i
						End If
						
						If gs_signif = 1 Then
							f = 1.0#
							g_resgriddata((2 * j + 1) * (num + 1) + 1, 0) = "片側確率　群 " & gs_catname1(j)
						Else
							f = 2.0#
							' The p block here starts at (2j+1)(num+1)+1, right after the r block.
							g_resgriddata((2 * j + 1) * (num + 1) + 1, 0) = "両側確率　群 " & gs_catname1(j)
						End If
						
						For m = 0 To num - 1
							g_resgriddata((2 * j + 1) * (num + 1) + m + 2, 0) = gs_orgname(m + 1)
						Next m
						
						For i = 0 To num - 1
							For k = 0 To num - 1
								If i = k Then
									g_resgriddata((2 * j + 1) * (num + 1) + i + 2, k + 1) = ""
								Else
									g_resgriddata((2 * j + 1) * (num + 1) + i + 2, k + 1) = Format(f * pc(j, i, k), "")
								End If
							Next k
						Next i
					End If
				Next j
				
				'グリッド結果表示フォームのロードと表示
				If Not IsNothing(g_frmResultGrid) Then
					' Any earlier grid window is disposed before the global points at a new one.
					g_frmResultGrid.Dispose()
				End If
				g_frmResultGrid = New frmResultGrid
				
                If chkCorrel2.Checked Then
                    For j = 0 To category - 1
                        ' Formats are applied per block after the form exists: three decimals for
                        ' the r rows, four for the p rows; count rows keep their default.
                        g_frmResultGrid.set_format((3 * j * (num + 1) + 2), 1, (3 * j + 1) * (num + 1), g_resgridcol, "0.000")
                        g_frmResultGrid.set_format((3 * j + 1) * (num + 1) + 2, 1, (3 * j + 2) * (num + 1), g_resgridcol, "0.0000")
                    Next j
                Else
                    For j = 0 To category - 1
                        g_frmResultGrid.set_format(2 * j * (num + 1) + 2, 1, (2 * j + 1) * (num + 1), g_resgridcol, "0.000")
                        g_frmResultGrid.set_format((2 * j + 1) * (num + 1) + 2, 1, (2 * j + 2) * (num + 1), g_resgridcol, "0.0000")
                    Next j
                End If
			End If
			
		Else
			
			' Ungrouped data needs at least two variables: exactly two gives a text report with a
			' confidence interval, more gives one matrix grid.
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			ElseIf gs_pvarnumber = 2 Then 
				'データ作成関数の呼び出し
				i = stat_makedata(4)
				If i = 1 Then GoTo ErrorHandler
				
				'相関係数関数の呼び出し
				i = stat_correl
				' stat_correl and stat_pcorrel fill gs_correl, gs_pcorrel, gs_mean and gs_covar,
				' which are read below.
				If i = 1 Then GoTo ErrorHandler
				
				'有意確率関数の呼び出し
				i = stat_pcorrel
				If i = 1 Then GoTo ErrorHandler
				
                num = gs_recnumber(0)
                r = gs_correl(0, 1)
				' |r| equal to 1 would divide by zero, so tn gets the marker value instead.
				If Math.Abs(r) = 1.0# Then
					tn = -9.99999999E+99
				Else
					' This t keeps the sign of r; for example r=0.5 and n=14 give
					' 0.5·√12/√0.75=2.0.
					tn = r * (num - 2) ^ 0.5 / (1.0# - r ^ 2) ^ 0.5
				End If
				pt = gs_pcorrel(0, 1)
				
				' The Fisher z interval needs n>3 because its spread is 1/√(n-3); the endpoints
				' are z(r) ± vnorm_dist(α/2)/√(n-3), mapped back by fisherinv. They are left unset
				' otherwise and printed only under the same test.
				If num > 3 Then
					leftP = fisher(r) - vnorm_dist(gs_sigvalue / 2.0#) / (num - 3) ^ 0.5
					rightP = fisher(r) + vnorm_dist(gs_sigvalue / 2.0#) / (num - 3) ^ 0.5
					leftP = fisherinv(leftP)
					rightP = fisherinv(rightP)
				End If
				
				
				resstr = "相関係数結果"
				resprint(resstr)
				
				
				resstr = ""
				resprint(resstr)
				
				resstr = "変数１　　　　　" & gs_varname(0)
				resprint(resstr)
				
				resstr = "変数２　　　　　" & gs_varname(1)
				resprint(resstr)
				
				
				resstr = "データ数　　　　" & Format(gs_recnumber(0), "")
				resprint(resstr)
				
				resstr = "平均値１　　　　" & Format(gs_mean(0), "0.0000")
				resprint(resstr)
				
				resstr = "平均値２　　　　" & Format(gs_mean(1), "0.0000")
				resprint(resstr)
				
				' Diagonal entries of gs_covar are shown as the unbiased variances.
				resstr = "不偏分散１　　　" & Format(gs_covar(0, 0), "0.0000")
				resprint(resstr)
				
				resstr = "不偏分散２　　　" & Format(gs_covar(1, 1), "0.0000")
				resprint(resstr)
				
				
				resstr = ""
				resprint(resstr)
				
				'相関係数の表示
				resstr = "相関係数　　　　" & Format(gs_correl(0, 1), "0.000")
				resprint(resstr)
				
				'==================================================
				'  相関係数の検定(t検定)
				'   H0 : p = 0.0
				'   t = r / SQRT(1-r^2) * SQRT(n-2)
				'==================================================
				
				'１になった時　t -> ∞になるので検定できない
                If Math.Abs(rxy) < 1.0# And pt <> -9.99999999E+99 Then
					
					'ｔ統計値の表示
					resstr = "ｔ統計値　　　　" & Format(tn, "0.0000")
					resprint(resstr)
					
					'有意確率
					If gs_signif = 1 Then
						'片側検定
						resstr = "片側確率Ｐ　　　" & Format(pt, "0.0000")
						resprint(resstr)
					Else
						'両側検定
						pt = 2.0# * pt
						resstr = "両側確率Ｐ　　　" & Format(pt, "0.0000")
						resprint(resstr)
					End If
					
					'有意水準
					resstr = "有意水準α　　　" & Format(gs_sigvalue, "")
					resprint(resstr)
					
					'検定の結果
					If pt < gs_sigvalue Then
						resstr = "Ｐ＜αより、相関係数は 0 と比較して差があるといえる。"
						resprint(resstr)
					Else
						resstr = "Ｐ≧αより、相関係数は 0 と比較して差があるといえない。"
						resprint(resstr)
					End If
					
				Else
					resstr = "検定は実行できません。"
					resprint(resstr)
				End If
				
				
				If num > 3 Then
					resstr = ""
					resprint(resstr)
					
					' The level is (1-α)·100; α 0.05 prints "95.0%".
					resstr = "相関係数の" & Format((1.0# - gs_sigvalue) * 100, "0.0") & "%信頼区間"
					resprint(resstr)
					
					resstr = "  " & Format(leftP, "0.000") & " <= r0 <= " & Format(rightP, "0.000")
					resprint(resstr)
				End If
				
				g_restextcaption = "相関係数"
				If Not IsNothing(g_frmResultText) Then
					g_frmResultText.Dispose()
				End If
				g_frmResultText = New frmResultText
				
            ElseIf gs_pvarnumber > 2 Then
				
				' Placeholder so nc2 exists even when the pairwise branch is skipped.
				ReDim nc2(0, 0)
				
				' With chkCorrel2, gs_correl and gs_pcorrel are resized here and filled by the
				' loop below instead of stat_correl and stat_pcorrel, using the same
				' blank-skipping pairwise formula as the grouped path.
				If chkCorrel2.Checked Then
					
					'変数の数が多い場合
					ReDim gs_correl(gs_varnumber - 1, gs_varnumber - 1)
					ReDim gs_pcorrel(gs_varnumber - 1, gs_varnumber - 1)
					ReDim nc2(gs_varnumber - 1, gs_varnumber - 1)
					
					i = stat_makedata(100)
					If i = 1 Then GoTo ErrorHandler
					
					For j = 0 To gs_varnumber - 1
						For k = 0 To gs_varnumber - 1
							endSw = 0
							meX = 0
							meY = 0
							seX = 0
							seY = 0
							cov = 0
							For i = 0 To gs_recnumber(0) - 1
								If CStr(gs_data(i, j)) <> "" And CStr(gs_data(i, k)) <> "" Then
                                    endSw = endSw + 1
									meX = meX + gs_data(i, j)
									meY = meY + gs_data(i, k)
									seX = seX + gs_data(i, j) ^ 2
									seY = seY + gs_data(i, k) ^ 2
									cov = cov + gs_data(i, j) * gs_data(i, k)
								End If
							Next i
							meX = meX / endSw
							meY = meY / endSw
							seX = seX / endSw - meX ^ 2
							seY = seY / endSw - meY ^ 2
							cov = cov / endSw - meX * meY
							
							r = cov / (seX * seY) ^ 0.5
							tn = Math.Abs(r) * (endSw - 2) ^ 0.5 / (1 - r ^ 2) ^ 0.5
							gs_correl(j, k) = r
							If (endSw > 2) Then
								gs_pcorrel(j, k) = pt_dist((endSw - 2), tn)
							Else
								gs_pcorrel(j, k) = -9.99999999E+99
							End If
							' nc2 keeps each pair's count for the third grid block.
							nc2(j, k) = endSw
						Next k
					Next j
				Else
					'演算関数の呼び出し
					i = stat_makedata(4)
					If i = 1 Then GoTo ErrorHandler
					
					'相関係数関数の呼び出し
					i = stat_correl
					If i = 1 Then GoTo ErrorHandler
					
					'有意確率の呼び出し
					i = stat_pcorrel
					If i = 1 Then GoTo ErrorHandler
				End If
				
                ' Two or three blocks of gs_varnumber+1 rows; for example 4 variables give rows
                ' 0–15 with counts: header 0, r label 1 and rows 2–5, p label 6 and rows 7–10,
                ' count label 11 and rows 12–15.
                If chkCorrel2.Checked Then
                    g_resgridrow = 3 * (gs_varnumber + 1)
                Else
                    g_resgridrow = 2 * (gs_varnumber + 1)
                End If
                g_resgridcol = gs_varnumber
                g_resgridcaption = "相関係数"
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                For m = 1 To gs_varnumber
                    g_resgriddata(0, m) = gs_varname(m - 1)
                Next m

                If chkCorrel2.Checked Then
                    g_resgriddata(1, 0) = "相関係数"
                Else
                    ' Without chkCorrel2 all pairs share one count, so one N from gs_recnumber(0)
                    ' is shown.
                    g_resgriddata(1, 0) = "相関係数"
                    g_resgriddata(1, 1) = "N=" & Format(gs_recnumber(0), "")
                End If


                For m = 1 To gs_varnumber
                    g_resgriddata(m + 1, 0) = gs_varname(m - 1)
                Next m

                ' Here the diagonal shows gs_correl as computed; with asterisks the diagonal cells
                ' are not written.
                If Not chkAsta.Checked Then
                    For i = 1 To gs_varnumber
                        For k = 1 To gs_varnumber
                            g_resgriddata(i + 1, k) = Format(gs_correl(i - 1, k - 1), "")
                        Next k
                    Next i
                Else
                    If gs_signif = 1 Then
                        f = 1.0#
                    Else
                        f = 2.0#
                    End If

                    For i = 1 To gs_varnumber
                        For k = 1 To gs_varnumber
                            If i <> k Then
                                g_resgriddata(i + 1, k) = Format(gs_correl(i - 1, k - 1), "0.000") & ptoasta(0, f * gs_pcorrel(i - 1, k - 1))
                            End If
                        Next k
                    Next i
                End If

                If gs_signif = 1 Then
                    f = 1.0#
                    ' The p label sits at row gs_varnumber+2, so its rows start at gs_varnumber+3,
                    ' matching the second set_format call.
                    g_resgriddata(gs_varnumber + 2, 0) = "片側確率"
                Else
                    f = 2.0#
                    g_resgriddata(gs_varnumber + 2, 0) = "両側確率"
                End If

                For m = 1 To gs_varnumber
                    g_resgriddata(m + gs_varnumber + 2, 0) = gs_varname(m - 1)
                Next m

                For i = 1 To gs_varnumber
                    For k = 1 To gs_varnumber
                        If i = k Then
                            g_resgriddata(i + gs_varnumber + 2, k) = ""
                        Else
                            ' Cells holding the marker value (too few rows for a pair) are shown
                            ' blank.
                            If gs_pcorrel(i - 1, k - 1) = -9.99999999E+99 Then
                                g_resgriddata(i + gs_varnumber + 2, k) = ""
                            Else
                                g_resgriddata(i + gs_varnumber + 2, k) = Format(f * gs_pcorrel(i - 1, k - 1), "")
                            End If
                        End If
                    Next k
                Next i

                If chkCorrel2.Checked Then
                    ' The count block label sits at 2(gs_varnumber+1)+1, right after the last p
                    ' row.
                    g_resgriddata(2 * (gs_varnumber + 1) + 1, 0) = "データ数"
                    For m = 1 To gs_varnumber
                        g_resgriddata(m + 2 * (gs_varnumber + 1) + 1, 0) = gs_varname(m - 1)
                    Next m

                    For i = 1 To gs_varnumber
                        For k = 1 To gs_varnumber
                            g_resgriddata(i + 2 * (gs_varnumber + 1) + 1, k) = Format(nc2(i - 1, k - 1), "")
                        Next k
                    Next i
                End If

                ' Set before the grid form is created, with any earlier grid window then disposed.
                g_resgridautodecimal = False
                If Not IsNothing(g_frmResultGrid) Then
                    g_frmResultGrid.Dispose()
                End If
                g_frmResultGrid = New frmResultGrid

                'フォーマットを設定
                g_frmResultGrid.set_format(2, 1, gs_varnumber + 1, g_resgridcol, "0.000")
                g_frmResultGrid.set_format(gs_varnumber + 3, 1, 2 * (gs_varnumber + 1), g_resgridcol, "0.0000")

            End If
			
		End If
		' Exit here so a successful run does not fall into the handler.
		Exit Sub
ErrorHandler: 
		' Shows the last g_message, which is the generic text unless a count check replaced it.
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
End Class
