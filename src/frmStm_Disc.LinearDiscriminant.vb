' Runs a two-group linear discriminant analysis when the button is clicked and shows the results.
' The handler validates the variable selection and builds grouped data. It then calls set_covar,
' set_disc and set_dtest in that order, because set_disc fills covar, dist, bval, discval and the
' error tables that set_dtest and the result grid read. set_disc derives priors, losses, the
' inverse pooled covariance, per-group linear score functions, Mahalanobis distances,
' resubstitution classification and theoretical error rates. set_dtest gives each variable an F
' value by dropping that variable. Results go into a shared grid array, and when three variables
' are selected in the first data layout a separating line is also printed.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmStm_Disc
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Every check and step that fails jumps to ErrorHandler, which shows whatever g_message holds
    ''' at that moment.
    ''' </summary>
    Private Sub cmdDisc1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDisc1.Click
        Dim dtype, ret, i, j, n1, n2, n3, n4, n5 As Integer
        Dim retd As Double
        Dim caption, res As String
        On Error GoTo ErrorHandler
        ' This generic text is what the user sees if a later step fails without setting its own
        ' message.
        g_message = "処理できません。"
        If optData1.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            dtype = 0
        ElseIf optData2.Checked Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If
            ' In the second layout the selected columns are split into gs_category equal blocks,
            ' so their count must divide evenly. For example, 6 columns with 2 groups pass, while
            ' 5 columns fail.
            gs_category = Val(txtGroup.Text)
            If gs_pvarnumber Mod gs_category <> 0 Then
                g_message = "変数の数のエラーです。"
                GoTo ErrorHandler
            End If
            dtype = 1
        End If
        ' A return of 1 leaves the handler directly, without showing the message box here.
        ret = stat_makegdata(dtype)
        If ret = 1 Then
            Exit Sub
        End If

        ' Only two groups are handled, because set_dtest, the degrees of freedom below and the
        ' summary rows all index groups 0 and 1.
        If gs_category <> 2 Then
            g_message = "群の数が違います。"
            GoTo ErrorHandler
        End If
        org_varnumber = gs_pvarnumber
        discmethod = 1
        ret = set_covar()
        If ret = 1 Then
            GoTo ErrorHandler
        End If
        ret = set_disc()
        If ret = 1 Then
            GoTo ErrorHandler
        End If
        ret = set_dtest()
        If ret = 1 Then
            GoTo ErrorHandler
        End If
        Dim df1, df2 As Integer
        Dim dval() As Double
        ReDim dval(gs_varnumber - 1)
        df1 = 1
        ' The F test for dropping one variable has 1 and n1+n2-p-1 degrees of freedom. For
        ' example, 30 and 20 records with 3 variables give 1 and 46.
        df2 = gs_recnumber(0) + gs_recnumber(1) - gs_varnumber - 1
        For i = 0 To gs_varnumber - 1
            dval(i) = pf_dist(df1, df2, stval(i))
        Next i
        ' Rows 1..p hold the variables, row p+1 the constant and rows p+3 to p+11 the summary
        ' block. ReDim bounds are inclusive, so with p=3 the indices run 0..14 and exactly fit row
        ' p+11.
        g_resgridrow = gs_varnumber + 1 + 10
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        If optData1.Checked Then
            For i = 1 To gs_varnumber
                If gs_varname(i - 1) = "" Then
                    g_resgriddata(i, 0) = "var" & Format(gs_vardata(i), "")
                Else
                    g_resgriddata(i, 0) = gs_varname(i - 1)
                End If
            Next
        Else
            For i = 1 To gs_varnumber
                g_resgriddata(i, 0) = gs_varname(i - 1)
            Next
        End If
        g_resgriddata(gs_varnumber + 1, 0) = "定数項"
        g_resgriddata(0, 1) = "判別関数"
        For i = 0 To gs_varnumber - 1
            ' Column 1 is group 0's score function minus group 1's, so a positive combined score
            ' (cut point 0) assigns a record to group 0, matching the choice made in set_disc.
            g_resgriddata(i + 1, 1) = Format(bval(0, i + 1) - bval(1, i + 1), "")
        Next i
        ' The constant folds in the discval offsets, so the cut point stays at zero whatever
        ' priors and losses are chosen.
        g_resgriddata(gs_varnumber + 1, 1) = Format(bval(0, 0) - discval(0) - (bval(1, 0) - discval(1)), "")
        g_resgriddata(0, 2) = "標準化係数"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 1, 2) = Format(bsval(0, i + 1) - bsval(1, i + 1), "")
        Next i
        ' This is the same difference taken on the standardised coefficients, whose constants
        ' already absorb the variable means.
        g_resgriddata(gs_varnumber + 1, 2) = Format(bsval(0, 0) - discval(0) - (bsval(1, 0) - discval(1)), "")
        g_resgriddata(0, 3) = "F検定値"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 1, 3) = Format(stval(i), "")
        Next i
        g_resgriddata(0, 4) = "自由度"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 1, 4) = Format(df1, "") & "," & Format(df2, "")
        Next i
        g_resgriddata(0, 5) = "確率値"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 1, 5) = Format(dval(i), "0.0000")
        Next i
        g_resgriddata(gs_varnumber + 3, 0) = "マハラノビスの距離"
        g_resgriddata(gs_varnumber + 3, 1) = Format(dist(0, 1), "0.000")
        g_resgriddata(gs_varnumber + 4, 0) = "判別の分点"
        g_resgriddata(gs_varnumber + 4, 1) = "0"
        g_resgriddata(gs_varnumber + 5, 0) = "正解率"
        g_resgriddata(gs_varnumber + 5, 1) = Format(arate, "0.000")
        g_resgriddata(gs_varnumber + 6, 0) = "誤判別確率"
        ' The first column is the chance of assigning group 0 to group 1, and the second column is
        ' the reverse.
        g_resgriddata(gs_varnumber + 6, 1) = gs_catname1(0) & "群を" & gs_catname1(1) & "群と"
        g_resgriddata(gs_varnumber + 6, 2) = gs_catname1(1) & "群を" & gs_catname1(0) & "群と"
        g_resgriddata(gs_varnumber + 7, 0) = "　理論から"
        g_resgriddata(gs_varnumber + 7, 1) = Format(errprob2(0), "0.000")
        g_resgriddata(gs_varnumber + 7, 2) = Format(errprob2(1), "0.000")
        g_resgriddata(gs_varnumber + 8, 0) = "　実測から"
        g_resgriddata(gs_varnumber + 8, 1) = Format(errprob1(0), "0.000")
        g_resgriddata(gs_varnumber + 8, 2) = Format(errprob1(1), "0.000")
        g_resgriddata(gs_varnumber + 9, 0) = "判別数・確率"
        g_resgriddata(gs_varnumber + 9, 1) = gs_catname1(0) & "群予測"
        g_resgriddata(gs_varnumber + 9, 2) = gs_catname1(1) & "群予測"
        g_resgriddata(gs_varnumber + 10, 0) = gs_catname1(0) & "群実測"
        ' Rows are actual groups and columns are predicted groups; the counts come from discnumb
        ' and the row proportions from discprob.
        g_resgriddata(gs_varnumber + 10, 1) = Format(discnumb(0, 0), "")
        g_resgriddata(gs_varnumber + 10, 2) = Format(discnumb(0, 1), "")
        g_resgriddata(gs_varnumber + 11, 0) = gs_catname1(1) & "群実測"
        g_resgriddata(gs_varnumber + 11, 1) = Format(discnumb(1, 0), "")
        g_resgriddata(gs_varnumber + 11, 2) = Format(discnumb(1, 1), "")
        g_resgriddata(gs_varnumber + 9, 3) = gs_catname1(0) & "群予測"
        g_resgriddata(gs_varnumber + 9, 4) = gs_catname1(1) & "群予測"
        g_resgriddata(gs_varnumber + 10, 3) = Format(discprob(0, 0), "0.000")
        g_resgriddata(gs_varnumber + 10, 4) = Format(discprob(0, 1), "0.000")
        g_resgriddata(gs_varnumber + 11, 3) = Format(discprob(1, 0), "0.000")
        g_resgriddata(gs_varnumber + 11, 4) = Format(discprob(1, 1), "0.000")
        g_resgridautodecimal = False
        g_resgridcaption = "判別分析"
        ' Only one result grid is kept in the shared variable, so the previous one is disposed
        ' before a new one replaces it.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, gs_varnumber + 1, 3, "0.000")

        If optData1.Checked And gs_pvarnumber = 3 Then
            Dim denom As Double
            Dim ds1, ds2, s As String
            ' Solves the boundary c + a1*x + a2*y = 0 for y, using the first two coefficients. The
            ' slope is -a1/a2 and the intercept is -c/a2; for example, a1=2, a2=-1 and c=3 give
            ' y=2x+3.
            denom = -(bval(0, 1) - bval(1, 1)) / (bval(0, 2) - bval(1, 2))
            ds1 = Format(denom, "0.0000")
            denom = -(bval(0, 0) - discval(0) - (bval(1, 0) - discval(1))) / (bval(0, 2) - bval(1, 2))
            ' An explicit plus sign is added because Format writes only the minus sign.
            If (denom >= 0) Then
                ds2 = "+" + Format(denom, "0.0000")
            Else
                ds2 = Format(denom, "0.0000")
            End If
            res = "#判別分析分離直線"
            resprint(res)
            res = "y=" + ds1 + "*x" + ds2
            resprint(res)
            g_restextcaption = "分離直線"
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText
            g_frmResultText.Width = 300
            g_frmResultText.Height = 100
            ' Places the text window in the bottom-right corner of the MDI parent, with margins of
            ' 75 and 25.
            g_frmResultText.Top = g_frmMDIAnalysis.Height - g_frmResultText.Height - 75
            g_frmResultText.Left = g_frmMDIAnalysis.Width - g_frmResultText.Width - 25
            g_frmResultGrid.Focus()
        End If
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
	
	''' <summary>
	''' Computes the discriminant model for gs_category groups into shared arrays and returns 0 on
	''' success or 1 on failure. It reads the grouped means, covariances and data already prepared,
	''' along with totalmean and totalvar. It then builds priors and losses, score functions,
	''' distances, classifications and error rates, in an order where each stage uses the one before
	''' it.
	''' </summary>
	Private Function set_disc() As Integer
		Dim ret As Integer
		Dim i, j, n1, n2, n5, n6, nc, nr, maxjdg As Integer
		Dim s As Double
		Dim svar(,) As Double
		Dim disp(,) As Double
		Dim denom As Double
		Dim mu1, mu2, upper, sum1, w As Double
		Dim text As String
		Dim same, loss1, loss2 As Double
        Dim x() As Double
        Dim dtext As String

		ReDim prob(gs_category - 1)
		' The first option gives equal priors. The second makes priors proportional to group size,
		' so 30 and 20 records give 0.6 and 0.4. Otherwise the priors are parsed from the text
		' box.
		If optProb1.Checked = True Then
			For i = 0 To gs_category - 1
				prob(i) = 1 / gs_category
			Next i 
		ElseIf optProb2.Checked = True Then 
			denom = 0
			For i = 0 To gs_category - 1
				denom = denom + gs_recnumber(i)
			Next i 
			For i = 0 To gs_category - 1
				prob(i) = gs_recnumber(i) / denom
			Next i 
		Else
			text = txtProb.Text
			' The number of entries is the comma count plus one, and it must equal the number of
			' groups.
			nc = 1
			i = InStr(1, text, ",", CompareMethod.Text)
			Do While i > 0
				nc = nc + 1
				i = InStr(i + 1, text, ",", CompareMethod.Text)
			Loop 
			If gs_category = nc Then
				i = 1
				For j = 0 To gs_category - 1
					' Each pass converts the text before the next comma, then drops that part and
					' the comma. The last entry has no comma and is converted whole; for example,
					' "1/3,2/3" yields 1/3 and then 2/3.
					i = InStr(i, text, ",", CompareMethod.Text)
					If i > 0 Then
						prob(j) = frac_to_dec(SLeft(text, i - 1))
						' This value from frac_to_dec marks an entry that could not be converted.
						If prob(j) = -9.99999999E+99 Then GoTo ERROR_CATCH
						text = SRight(text, Len(text) - i)
					Else
						prob(j) = frac_to_dec(text)
						If prob(j) = -9.99999999E+99 Then GoTo ERROR_CATCH
					End If
				Next j
			Else
				GoTo ERROR_CATCH
			End If
            denom = 0
            For j = 0 To gs_category - 1
               denom = denom + prob(j)
            Next j
            ' The sum only needs to lie within g_err0 of 1, so rounded fractions still pass.
            If denom < (1 - g_err0) Or denom > (1 + g_err0) Then
               g_message = "確率の合計が1でありません。分数も使えます。(set_disc)"
               set_disc = 1
               Exit Function
            End If
		End If
        ReDim loss(gs_category - 1)
        ' The default loss is 1 for every group, so the loss has no effect on the offsets.
        If optLoss1.Checked = True Then
            For i = 0 To gs_category - 1
                loss(i) = 1
            Next i
        Else
            text = txtLoss.Text
            nc = 1
            i = InStr(1, text, ",", CompareMethod.Text)
            Do While i > 0
                nc = nc + 1
                i = InStr(i + 1, text, ",", CompareMethod.Text)
            Loop
            If gs_category = nc Then
                i = 1
                For j = 0 To gs_category - 1
                    i = InStr(i, text, ",", CompareMethod.Text)
                    If i > 0 Then
                        loss(j) = frac_to_dec(SLeft(text, i - 1))
                        If loss(j) = -9.99999999E+99 Then GoTo ERROR_CATCH
                        text = SRight(text, Len(text) - i)
                    Else
                        loss(j) = frac_to_dec(text)
                        If loss(j) = -9.99999999E+99 Then GoTo ERROR_CATCH
                    End If
                Next j
            Else
                g_message = "群の数が違います。(set_disc)"
                set_disc = 1
                Exit Function
            End If
        End If

        ReDim discval(gs_category - 1)
        For n5 = 0 To gs_category - 1
            ' discval(k) = -ln(loss*prior*K). Equal priors with unit losses give 1*0.5*2 = 1 and
            ' an offset of 0. Priors of 0.6 and 0.4 give about -0.182 and 0.223, so a larger prior
            ' or loss lowers that group's offset and favours it.
            discval(n5) = -Math.Log(loss(n5) * prob(n5) * gs_category)
        Next n5

        ReDim covar(gs_varnumber - 1, gs_varnumber - 1)
        ReDim svar(gs_varnumber - 1, gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                nc = 0
                s = 0
                For n5 = 0 To gs_category - 1
                    nc = nc + gs_recnumber(n5)
                    s = s + (gs_recnumber(n5) - 1) * gs_covar3(n5, i, j)
                Next n5
                ' This is the pooled within-group covariance, the sum of (n_k-1)*S_k divided by
                ' (N-K); with 30 and 20 records the divisor is 48.
                covar(i, j) = s / (nc - gs_category)
            Next j
        Next i
        ' A result of 0 from mat_inv is treated as failure, and svar then holds the inverse used
        ' by every later step.
        ret = mat_inv(covar, gs_varnumber, svar)
        If ret = 0 Then GoTo ERROR_CATCH

        ' The pairwise pooled covariance is filled only for group pairs with n2 > n1.
        ReDim mcovar(gs_category - 1, gs_category - 1, gs_varnumber - 1, gs_varnumber - 1)
        For n1 = 0 To gs_category - 1
            For n2 = n1 + 1 To gs_category - 1
                For i = 0 To gs_varnumber - 1
                    For j = 0 To gs_varnumber - 1
                        nc = gs_recnumber(n1) + gs_recnumber(n2)
                        s = (gs_recnumber(n1) - 1) * gs_covar3(n1, i, j) + (gs_recnumber(n2) - 1) * gs_covar3(n2, i, j)
                        mcovar(n1, n2, i, j) = s / (nc - gs_category)
                    Next j
                Next i
            Next n2
        Next n1

        ' bval(k,1..p) is the inverse covariance times mean_k, and bval(k,0) is -1/2 times mean_k'
        ' times that inverse times mean_k. Group k's score is therefore bval(k,0) + sum of
        ' bval(k,j)*x_j.
        ReDim bval(gs_category - 1, gs_varnumber)
        For n5 = 0 To gs_category - 1
            For i = 0 To gs_varnumber - 1
                bval(n5, i + 1) = 0
                For j = 0 To gs_varnumber - 1
                    bval(n5, i + 1) = bval(n5, i + 1) + svar(i, j) * gs_mean2(n5, j)
                Next j
            Next i
            bval(n5, 0) = 0
            For i = 0 To gs_varnumber - 1
                For j = 0 To gs_varnumber - 1
                    bval(n5, 0) = bval(n5, 0) - 0.5 * gs_mean2(n5, i) * svar(i, j) * gs_mean2(n5, j)
                Next j
            Next i
        Next n5

        ' Standardised coefficients scale each coefficient by the total standard deviation. The
        ' constant adds sum b_j*mean_j, so the score is unchanged when the inputs are written as
        ' z-scores.
        ReDim bsval(gs_category - 1, gs_varnumber)
        For n5 = 0 To gs_category - 1
            For n6 = 0 To gs_varnumber - 1
                bsval(n5, n6 + 1) = bval(n5, n6 + 1) * totalvar(n6) ^ 0.5
            Next n6
            bsval(n5, 0) = bval(n5, 0)
            For n6 = 0 To gs_varnumber - 1
                bsval(n5, 0) = bsval(n5, 0) + bsval(n5, n6 + 1) * totalmean(n6) / (totalvar(n6) ^ 0.5)
            Next n6
        Next n5

        ' Computes the squared Mahalanobis distance between group means under the pooled
        ' covariance; the diagonal is 0 and the matrix is symmetric.
        ReDim dist(gs_category - 1, gs_category - 1)
        For n1 = 0 To gs_category - 1
            For n2 = 0 To gs_category - 1
                dist(n1, n2) = 0
                For i = 0 To gs_varnumber - 1
                    For j = 0 To gs_varnumber - 1
                        mu1 = gs_mean2(n1, i) - gs_mean2(n2, i)
                        mu2 = gs_mean2(n1, j) - gs_mean2(n2, j)
                        dist(n1, n2) = dist(n1, n2) + mu1 * svar(i, j) * mu2
                    Next j
                Next i
            Next n2
        Next n1
        ' The largest group size dimensions the ragged arrays, and slots beyond a group's own
        ' count are left unused.
        maxrec = 0
        For n5 = 0 To gs_category - 1
            If maxrec < gs_recnumber(n5) Then maxrec = gs_recnumber(n5)
        Next n5

        ReDim zval(gs_category - 1, maxrec - 1, gs_category - 1)
        ReDim judge(gs_category - 1, maxrec - 1)
        ' Every record of every group is scored under every group's function.
        For n5 = 0 To gs_category - 1
            For i = 0 To gs_recnumber(n5) - 1
                For n1 = 0 To gs_category - 1
                    zval(n5, i, n1) = bval(n1, 0)
                    For j = 1 To gs_varnumber
                        zval(n5, i, n1) = zval(n5, i, n1) + bval(n1, j) * gs_data3(n5, i, j - 1)
                    Next j
                Next n1
            Next i
        Next n5
        For n5 = 0 To gs_category - 1
            For i = 0 To gs_recnumber(n5) - 1
                ' Each record is assigned to the group with the highest score minus discval. The
                ' comparison is strict, so a tie keeps the lower group index.
                s = zval(n5, i, 0) - discval(0)
                maxjdg = 0
                For j = 0 To gs_category - 1
                    If s < zval(n5, i, j) - discval(j) Then
                        s = zval(n5, i, j) - discval(j)
                        maxjdg = j
                    End If
                Next j
                judge(n5, i) = maxjdg
            Next i
        Next n5
        ReDim errprob1(gs_category - 1)
        ReDim errprob2(gs_category - 1)
        ReDim discnumb(gs_category - 1, gs_category - 1)
        ReDim discprob(gs_category - 1, gs_category - 1)
        nc = 0
        nr = 0
        ' The overall correct rate is taken over all records of all groups together.
        For n5 = 0 To gs_category - 1
            For i = 0 To gs_recnumber(n5) - 1
                nc = nc + 1
                If judge(n5, i) = n5 Then
                    nr = nr + 1
                End If
            Next i
        Next n5
        arate = nr / nc
        For i = 0 To gs_category - 1
            For j = 0 To gs_category - 1
                discnumb(i, j) = 0
            Next j
        Next i
        ' discnumb counts records by actual row and predicted column, errprob1 is the share of a
        ' group that was misassigned, and discprob divides each row by its total, which equals the
        ' group's count.
        For n5 = 0 To gs_category - 1
            nc = 0
            For i = 0 To gs_recnumber(n5) - 1
                If judge(n5, i) <> n5 Then
                    nc = nc + 1
                End If
                discnumb(n5, judge(n5, i)) = discnumb(n5, judge(n5, i)) + 1
            Next i
            errprob1(n5) = nc / gs_recnumber(n5)
            denom = 0
            For j = 0 To gs_category - 1
                denom = denom + discnumb(n5, j)
            Next j
            For j = 0 To gs_category - 1
                discprob(n5, j) = discnumb(n5, j) / denom
            Next j
        Next n5
        ' For each group, x holds the average of the score under group 0 minus the score under
        ' group 1.
        ReDim x(gs_category - 1)
        For n5 = 0 To gs_category - 1
            x(n5) = 0
            For i = 0 To gs_recnumber(n5) - 1
                x(n5) = x(n5) + (zval(n5, i, 0) - zval(n5, i, 1))
            Next i
            x(n5) = x(n5) / gs_recnumber(n5)
        Next n5
        ' Under the normal model the arguments are (D²/2 - (d0-d1))/D and (D²/2 + (d0-d1))/D,
        ' where D² = dist(0,1). With equal offsets both reduce to D/2, so D²=4 gives 1 for both
        ' groups.
        If (gs_category = 2) Then
            denom = (dist(0, 1) / 2 - (discval(0) - discval(1))) / dist(0, 1) ^ 0.5
            errprob2(0) = pnorm_dist(denom)
            denom = (dist(0, 1) / 2 + (discval(0) - discval(1))) / dist(0, 1) ^ 0.5
            errprob2(1) = pnorm_dist(denom)
        End If
        set_disc = 0
        Exit Function
ERROR_CATCH:
        set_disc = 1
        g_message = "分散分析の計算に問題があります。(set_disc)"
        Exit Function
    End Function
    ''' <summary>
    ''' For each variable, this computes an F value for its contribution to the two-group separation
    ''' and stores it in stval. It uses covar and the full distance dist(0,1) from set_disc, so it
    ''' must run after set_disc, and it returns 1 with a message if a reduced matrix cannot be
    ''' inverted.
    ''' </summary>
    Private Function set_dtest() As Integer
        On Error GoTo ERROR_CATCH

        Dim ret, n1, n2, i_val, s_var, m_var, j_var As Integer
        Dim s_varx(,) As Double
        Dim m_varx(,) As Double
        Dim ddata() As Double
        Dim t1, t2, r As Double
        ' The reduced matrices and vectors hold p-1 variables, with the current variable left out.
        ReDim s_varx(gs_varnumber - 2, gs_varnumber - 2)
        ReDim m_varx(gs_varnumber - 2, gs_varnumber - 2)
        ReDim ddata(gs_varnumber - 2)
        ReDim stval(gs_varnumber - 1)
        For i_val = 0 To gs_varnumber - 1
            For s_var = 0 To gs_varnumber - 1
                ' Indices up to i_val keep their position and later ones shift down by one, while
                ' index i_val itself is skipped. For example, with 3 variables and variable 1
                ' removed, indices 0 and 2 map to 0 and 1.
                If s_var <= i_val Then
                    m_var = s_var
                Else
                    m_var = s_var - 1
                End If
                For j_var = 0 To gs_varnumber - 1
                    If j_var <= i_val Then
                        n1 = j_var
                    Else
                        n1 = j_var - 1
                    End If
                    If s_var <> i_val And j_var <> i_val Then
                        s_varx(m_var, n1) = covar(s_var, j_var)
                    End If
                Next j_var
            Next s_var
            ' This inverts the covariance matrix with variable i_val's row and column removed.
            ret = mat_inv(s_varx, gs_varnumber - 1, m_varx)
            If ret = 0 Then GoTo ERROR_CATCH
            For s_var = 0 To gs_varnumber - 1
                If s_var <= i_val Then
                    m_var = s_var
                Else
                    m_var = s_var - 1
                End If
                If s_var <> i_val Then
                    ' This is the difference between the two group means, with variable i_val left
                    ' out.
                    ddata(m_var) = gs_mean2(0, s_var) - gs_mean2(1, s_var)
                End If
            Next s_var
            r = 0
            For s_var = 0 To gs_varnumber - 2
                For j_var = 0 To gs_varnumber - 2
                    ' r becomes the squared Mahalanobis distance computed without variable i_val.
                    r = r + ddata(s_var) * m_varx(s_var, j_var) * ddata(j_var)
                Next j_var
            Next s_var
            t1 = gs_recnumber(0)
            t2 = gs_recnumber(1)
            ' F = (n1+n2-p-1)*n1*n2*(D²p - D²p-1) / ((n1+n2)*(n1+n2-2) + n1*n2*D²p-1), where D²p-1
            ' is the reduced distance. The handler tests this value against degrees of freedom 1
            ' and n1+n2-p-1.
            r = ((t1 + t2 - gs_varnumber - 1) * t1 * t2 * (dist(0, 1) - r)) / ((t1 + t2) * (t1 + t2 - 2) + r * t1 * t2)
            stval(i_val) = r
        Next i_val
        set_dtest = 0
        Exit Function
ERROR_CATCH:
        set_dtest = 1
        g_message = "係数の検定の計算に問題があります。(set_dtest)"
        Exit Function
    End Function
End Class
