' Runs canonical discriminant analysis on the form's grid data and shows the results in a
' result-grid window. Each button handler checks the variable and group selection and builds group
' data. It then calls set_covar and set_cdisc in that order. set_cdisc turns the shared covariance
' and mean arrays into eigenvalues, raw and standardized weights, constants and per-record scores,
' all kept in shared fields. cmdCDisc_Click lays these out as a coefficient table, while
' cmdCScore_Click also calls set_cestval to score each row and can standardize the scores. The
' handlers treat a return of 1 from any helper as failure and show g_message.
Option Compare Text

Partial Friend Class frmStm_Disc
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Returns 0 on success, or 1 with g_message set. It reads wcov, bcov, totalvar, totalmean,
	''' gs_mean2 and gs_data3, none of which it computes, so the caller must fill them first. It
	''' fills ival, pval, avec, avecs, avec0, avecs0, yvalc and ygmeanc for later display and
	''' scoring.
	''' </summary>
	Private Function set_cdisc() As Integer

		On Error GoTo ErrorHandler

		Dim tempInverseMatrix(gs_varnumber - 1, gs_varnumber - 1) As Double
		Dim tempTriMatrix(gs_varnumber - 1, gs_varnumber - 1) As Double
		Dim tempEigenVector(,) As Double
		Dim tempMatrix1(gs_varnumber - 1, gs_varnumber - 1) As Double
		Dim tempMatrix2(gs_varnumber - 1, gs_varnumber - 1) As Double
		Dim sumArray As Double
		Dim i, j, k, iact As Integer
		Dim nstep As Integer
		Dim value1, value2, value3 As Double
		ReDim ival(gs_varnumber - 1)
		ReDim pval(gs_varnumber - 1)
		ReDim tempEigenVector(gs_varnumber - 1, gs_varnumber - 1)
		ReDim avec(gs_varnumber - 1, gs_varnumber - 1)
		ReDim avecs(gs_varnumber - 1, gs_varnumber - 1)
		ReDim avec0(gs_varnumber - 1)
		ReDim avecs0(gs_varnumber - 1)

        ' A helper result of 0 means failure here, and each such result jumps to the error exit
        ' rather than continuing with unfilled matrices.
        i = mat_tri(wcov, gs_varnumber, tempTriMatrix)
        If i = 0 Then
            GoTo ErrorHandler
        End If

        i = mat_inv(tempTriMatrix, gs_varnumber, tempInverseMatrix)
        If i = 0 Then
            GoTo ErrorHandler
        End If

        'inverse matrix of within cov * between cov
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                tempMatrix2(j, k) = 0
                For iact = 0 To gs_varnumber - 1
                    tempMatrix2(j, k) = tempMatrix2(j, k) + tempInverseMatrix(j, iact) * bcov(iact, k)
                Next iact
            Next k
        Next j


        ' Multiplying by the transpose of the inverse (note the swapped index order) gives the
        ' product inverse × bcov × inverseᵀ. This is symmetric whenever bcov is, which suits the
        ' eigen step.
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                tempMatrix1(j, k) = 0
                For iact = 0 To gs_varnumber - 1
                    tempMatrix1(j, k) = tempMatrix1(j, k) + tempMatrix2(j, iact) * (tempInverseMatrix(k, iact))
                Next iact
            Next k
        Next j

        'Estimate eigen value, eigen vectors
        i = igen_vector2(tempMatrix1, gs_varnumber, ival, tempEigenVector)
        If (i = 0) Then
            GoTo ErrorHandler
        End If

        'Estimate contribution rate
        sumArray = 0
        For j = 0 To gs_varnumber - 1
            sumArray = sumArray + ival(j)
        Next j
        ' Each eigenvalue is divided by the sum of all of them. For example, eigenvalues 3 and 1
        ' give contribution rates 0.75 and 0.25.
        For j = 0 To gs_varnumber - 1
            pval(j) = ival(j) / sumArray
        Next j

        'calculate eigen factor weights for unstandardized values
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                avec(j, k) = 0
                For iact = 0 To gs_varnumber - 1
                    ' The weights are the negated product of the transposed inverse and the
                    ' eigenvectors. The negation does not matter in the end, because the sign of
                    ' each column is normalized below.
                    avec(j, k) = avec(j, k) - tempInverseMatrix(iact, j) * tempEigenVector(iact, k)
                Next iact
                ' Standardized weights scale each raw weight by the square root of totalvar(j), so
                ' they apply to variables divided by that same root.
                avecs(j, k) = avec(j, k) * totalvar(j) ^ 0.5
            Next k
        Next j

        For k = 0 To gs_varnumber - 1
            sumArray = 0
            For j = 0 To gs_varnumber - 1
                sumArray = sumArray + avec(j, k) * (gs_mean2(0, j) - totalmean(j))
            Next j
            ' An eigenvector's sign is arbitrary, so each column is flipped to put the first
            ' group's centroid on the positive side, where the cut point 0 assigns the first group.
            ' Raw and standardized weights flip together so they agree, and the constants below
            ' must be computed after this.
            If sumArray < 0 Then
                For j = 0 To gs_varnumber - 1
                    avec(j, k) = -avec(j, k)
                    avecs(j, k) = -avecs(j, k)
                Next j
            End If
        Next k

        'canonical weights constant estimate

        For k = 0 To gs_varnumber - 1
            sumArray = 0
            value3 = 0
            For i = 0 To gs_category - 1
                value2 = 0
                value1 = 0
                For j = 0 To gs_varnumber - 1
                    value2 = value2 + avec(j, k) * gs_mean2(i, j)
                    ' Standardizing the centered mean cancels the square-root factor in avecs, so
                    ' this term equals the raw weight times the centered mean.
                    value1 = value1 + avecs(j, k) * (gs_mean2(i, j) - totalmean(j)) / totalvar(j) ^ 0.5
                Next j
                sumArray = sumArray + value2
                value3 = value3 + value1
            Next i
            avec0(k) = -sumArray / gs_category
            avecs0(k) = -value3 / gs_category
        Next k

        ' The number of discriminant functions is the smaller of the variable count and the group
        ' count minus one. For example, 4 variables and 3 groups give 2 functions, and 2 variables
        ' and 5 groups also give 2.
        If gs_varnumber < gs_category Then
            ndisc = gs_varnumber
        Else
            ndisc = gs_category - 1
        End If

        ' The largest group size sets the third dimension of yvalc, so every group's records fit
        ' in it.
        nstep = 0
        For i = 0 To gs_category - 1
            If gs_recnumber(i) > nstep Then
                nstep = gs_recnumber(i)
            End If
        Next i

        ReDim yvalc(ndisc - 1, gs_category - 1, nstep - 1)
        Dim ysum1(ndisc - 1, gs_category - 1) As Double
        ReDim ygmeanc(ndisc - 1, gs_category - 1)

        ' Each record's score is the constant plus the weighted sum of its variables, stored by
        ' function, group and record. ygmeanc keeps each group's mean score.
        For j = 0 To ndisc - 1
            For i = 0 To gs_category - 1
                ysum1(j, i) = 0
                For k = 0 To gs_recnumber(i) - 1
                    yvalc(j, i, k) = avec0(j)
                    For iact = 0 To gs_varnumber - 1
                        yvalc(j, i, k) = yvalc(j, i, k) + avec(iact, j) * gs_data3(i, k, iact)
                    Next iact
                    ysum1(j, i) = ysum1(j, i) + yvalc(j, i, k)
                Next k
                ygmeanc(j, i) = ysum1(j, i) / gs_recnumber(i)
            Next i
        Next j


        Return 0
ErrorHandler: 
        ' Runtime errors anywhere above also land here through On Error, so every failure returns
        ' 1 with this message.
        g_message = "正準判別分析の計算に問題があります。(set_cdisc)"

        Return 1

    End Function

	''' <summary>
	''' Builds the coefficient table: raw and standardized weights with constants, partial lambda
	''' values, eigenvalues and contribution rates, Wilks' lambda and, for two groups,
	''' misclassification rates.
	''' </summary>
	Private Sub cmdCDisc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCDisc.Click
		Dim dataMode As Integer 'if dataMode =0; one group, =1; plural group
		Dim ret As Integer
		Dim i, j As Integer

		Dim csum1() As Double

		On Error GoTo ErrorHandler

		g_message = "処理できません。"
		'確認Qual

		If optData1.Checked Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			dataMode = 0
		ElseIf optData2.Checked Then 'plural data
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			' In plural-data mode the selected variables are split evenly among the groups. For
			' example, 6 variables and 3 groups pass, while 7 fail. A group count of 0 makes Mod
			' raise an error, which reaches the handler with the generic message set above.
			gs_category = CInt(Val(txtGroup.Text))
			If gs_pvarnumber Mod gs_category <> 0 Then
				g_message = "変数の数のエラーです。"
				GoTo ErrorHandler
			End If
			dataMode = 1
		End If

		' The order matters: group data must exist before set_covar, and set_cdisc uses what
		' set_covar leaves behind.
		ret = stat_makegdata(dataMode)
		If ret = 1 Then
			GoTo ErrorHandler
		End If
		discmethod = 3

		ret = set_covar()
		If ret = 1 Then
			GoTo ErrorHandler
		End If

		ret = set_cdisc()
		If ret = 1 Then
			GoTo ErrorHandler
		End If

		' This repeats the function-count rule used in set_cdisc.
		If gs_varnumber < gs_category Then
			ndisc = gs_varnumber
		Else
			ndisc = gs_category - 1
		End If
		ReDim csum1(ndisc - 1)
		' Running sum of contribution rates. For example, 0.75 and 0.25 give 0.75 and 1.0.
		For i = 0 To ndisc - 1
			If i = 0 Then
				csum1(i) = pval(i)
			Else
				csum1(i) = csum1(i - 1) + pval(i)
			End If
		Next i

		Dim condd(1) As Integer
		Dim discprob(1) As Double
		' With the cut point 0, a first-group record scoring below 0 and a second-group record
		' scoring 0 or more are both counted as misclassified. For example, 3 of 20 records gives
		' 0.15.
		If gs_category = 2 Then
			condd(0) = 0
			For j = 0 To gs_recnumber(0) - 1
				If yvalc(0, 0, j) < 0 Then
					condd(0) = condd(0) + 1
				End If
			Next j
			condd(1) = 0
			For j = 0 To gs_recnumber(1) - 1
				If yvalc(0, 1, j) >= 0 Then
					condd(1) = condd(1) + 1
				End If
			Next j

			discprob(0) = condd(0) / gs_recnumber(0)
			discprob(1) = condd(1) / gs_recnumber(1)
		End If

		' The grid layout has these rows: a header, one row per variable, the constants,
		' eigenvalues, contribution rates, cumulative rates and Wilks' lambda. Two groups add
		' three more rows, for the cut point, the group labels and the error rates. Columns hold
		' labels, then ndisc raw weights, ndisc standardized weights, partial lambda and its
		' probability.
		If gs_category = 2 Then
			g_resgridrow = gs_varnumber + 2 + 6
		Else
			g_resgridrow = gs_varnumber + 2 + 3
		End If
		g_resgridcol = 2 * ndisc + 2

		' ReDim bounds are upper indexes, so row g_resgridrow and column g_resgridcol are both
		' usable.
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For j = 0 To gs_varnumber - 1
			g_resgriddata(j + 1, 0) = gs_varname(j)
		Next j
		g_resgriddata(gs_varnumber + 1, 0) = "定数項"

		For j = 0 To ndisc - 1
			g_resgriddata(0, j + 1) = "判別" & Format(j + 1)
			g_resgriddata(0, ndisc + j + 1) = "標準化" & Format(j + 1)
		Next j

		For i = 0 To ndisc - 1
			For j = 0 To gs_varnumber - 1
				g_resgriddata(j + 1, i + 1) = Format(avec(j, i))
				g_resgriddata(j + 1, ndisc + i + 1) = Format(avecs(j, i))
			Next j
			g_resgriddata(gs_varnumber + 1, i + 1) = Format(avec0(i))
			g_resgriddata(gs_varnumber + 1, ndisc + i + 1) = Format(avecs0(i))
		Next i

		g_resgriddata(0, 2 * ndisc + 1) = "偏λ"
		g_resgriddata(0, 2 * ndisc + 2) = "確率値"
		For j = 0 To gs_varnumber - 1
			g_resgriddata(j + 1, 2 * ndisc + 1) = Format(plambda(j))
			g_resgriddata(j + 1, 2 * ndisc + 2) = Format(pprob(j))
		Next j

		g_resgriddata(gs_varnumber + 2, 0) = "固有値"
		g_resgriddata(gs_varnumber + 3, 0) = "寄与率"
		g_resgriddata(gs_varnumber + 4, 0) = "累積寄与率"
		For i = 0 To ndisc - 1
			g_resgriddata(gs_varnumber + 2, i + 1) = Format(ival(i))
			g_resgriddata(gs_varnumber + 3, i + 1) = Format(pval(i))
			g_resgriddata(gs_varnumber + 4, i + 1) = Format(csum1(i))
		Next i


		g_resgriddata(gs_varnumber + 5, 0) = "群間の分離"
		g_resgriddata(gs_varnumber + 5, 1) = "Wilksλ"
		g_resgriddata(gs_varnumber + 5, 2) = Format(wlambda, "0.000")
		g_resgriddata(gs_varnumber + 5, 3) = "確率値"
		g_resgriddata(gs_varnumber + 5, 4) = Format(lprob, "0.0000")

		If gs_category = 2 Then
			g_resgriddata(gs_varnumber + 6, 0) = "判別の分点"
			g_resgriddata(gs_varnumber + 6, 1) = "0"
			g_resgriddata(gs_varnumber + 8, 0) = "誤判別確率"
			For i = 0 To gs_category - 1
				g_resgriddata(gs_varnumber + 6 + 1, i + 1) = gs_catname1(i) & "群を他群と"
				g_resgriddata(gs_varnumber + 6 + 2, i + 1) = Format(discprob(i), "0.000")
			Next i
		End If

		g_resgridautodecimal = False

		g_resgridcaption = "正準判別分析"

		' Any earlier result window is disposed before the new one replaces it.
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid

		' Weights and eigen rows get three decimals, while the last column, holding probabilities,
		' gets four.
		g_frmResultGrid.set_format(1, 1, gs_varnumber + 4, g_resgridcol - 1, "0.000")
		g_frmResultGrid.set_format(1, g_resgridcol, gs_varnumber + 4, g_resgridcol, "0.0000")

		Exit Sub
ErrorHandler: 

		MsgBox(g_message, MsgBoxStyle.Exclamation)

	End Sub

	''' <summary>
	''' Computes the discriminant score of each function for every row, into eval (function, row).
	''' Returns 0 on success, or 1 with g_message set.
	''' </summary>
	Private Function set_cestval() As Integer
		Dim i, j, k, kact, mact As Integer

		On Error GoTo ErrorHandler

		If gs_varnumber < gs_category Then
			ndisc = gs_varnumber
		Else
			ndisc = gs_category - 1
			g_resgridcol = gs_varnumber + 1
		End If

		Dim nact As Integer

		If optData1.Checked Then
			' In single-data mode the page's last gs_estnumber rows are extra estimation rows
			' taken from gs_estdata, and the others come from the grid. In plural mode every
			' record is scored and no estimation rows exist.
			nact = g_rownumber(g_currentpage) - gs_estnumber
		Else
			nact = 0
			For i = 0 To gs_category - 1
				nact = nact + gs_recnumber(i)
			Next i
			gs_estnumber = 0
		End If
		ReDim eval(ndisc - 1, nact + gs_estnumber - 1)

		If optData1.Checked Then
			mact = 0
			For kact = 0 To ndisc - 1
				For i = 0 To nact - 1
					If g_varselect(i) = 1 Then
						eval(kact, i) = avec0(kact)
						For j = 0 To gs_varnumber - 1
							eval(kact, i) = eval(kact, i) + avec(j, kact) * g_grid(g_currentpage, i + 1, gs_vardata(j + 1))
						Next j
						mact = mact + 1
					Else
						' Unselected rows get a very large negative fill value instead of a score.
						' cmdCScore_Click shows blanks for these rows, so the value is never
						' displayed.
						eval(kact, i) = -0.999999999 * (10 ^ +100)
					End If
				Next i
				' 単一群の場合の処理
				For i = 0 To gs_estnumber - 1
					eval(kact, nact + i) = avec0(kact)
					For j = 0 To gs_varnumber - 1
						eval(kact, nact + i) = eval(kact, nact + i) + avec(j, kact) * Val(gs_estdata(i, j + 1))
					Next j
				Next i
			Next kact
		Else
			' Records are laid out group after group, with mact as each group's start. For
			' example, groups of 3 and 4 records start at indexes 0 and 3.
			For kact = 0 To ndisc - 1
				mact = 0
				For k = 0 To gs_category - 1
					For i = 0 To gs_recnumber(k) - 1
						eval(kact, mact + i) = avec0(kact)
						For j = 0 To gs_varnumber - 1
							eval(kact, mact + i) = eval(kact, mact + i) + avec(j, kact) * Val(gs_data3(k, i, j))
						Next j
					Next i
					mact = mact + gs_recnumber(k)
				Next k
			Next kact
		End If

        Return 0
ErrorHandler: 
        set_cestval = 1
        g_message = "正準判別関数得点の計算に問題があります。(set_cestval)"

    End Function

	''' <summary>
	''' Shows each row's discriminant scores and, for two groups, its assigned group. It can also
	''' standardize each score column before display.
	''' </summary>
	Private Sub cmdCScore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCScore.Click
		Dim ret As Integer
		Dim i, j, ki, k, ip As Integer
		Dim dataMode As Integer
		Dim jrow As Integer
		Dim nstep1 As Integer
		Dim avex, variz As Double

		On Error GoTo ErrorHandler
        g_message = "処理できません。"
		'確認Qual

		If optData1.Checked Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			dataMode = 0
		ElseIf optData2.Checked Then 'plural data
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			gs_category = CInt(Val(txtGroup.Text))
			If gs_pvarnumber Mod gs_category <> 0 Then
				g_message = "変数の数のエラーです。"
				GoTo ErrorHandler
			End If

			dataMode = 1
			MsgBox("欠損値を除去したデータで表示します。")
		End If

		ret = stat_makegdata(dataMode)
		If ret = 1 Then
			GoTo ErrorHandler
		End If

		' Scoring needs at least two groups, and this is checked only after stat_makegdata has set
		' the group count.
		If gs_category < 2 Then
			g_message = "群の数が違います。"
			GoTo ErrorHandler
		End If

		ret = stat_setestdata()
		If ret = 1 Then
			GoTo ErrorHandler
		End If

		discmethod = 3


		ret = set_covar()
		If ret = 1 Then
			GoTo ErrorHandler
		End If

		ret = set_cdisc()
		If ret = 1 Then
			GoTo ErrorHandler
		End If

		' set_cestval must follow set_cdisc because it uses avec and avec0.
		ret = set_cestval()
		If ret = 1 Then
			GoTo ErrorHandler
		End If


		If optData1.Checked Then
			g_resgridrow = g_rownumber(g_currentpage)
		Else
			jrow = 0
			For i = 0 To gs_category - 1
				jrow = jrow + gs_recnumber(i)
			Next i
			g_resgridrow = jrow
		End If

		' With two groups, ndisc is 1 whenever there is at least one variable. So the
		' assigned-group column ndisc + 2 is column 3, the literal index used below.
		If gs_category = 2 Then
			g_resgridcol = ndisc + 2
		Else
			g_resgridcol = ndisc + 1
		End If

		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		g_resgriddata(0, 1) = "所属群"
		For i = 0 To ndisc - 1
			g_resgriddata(0, i + 2) = "判別得点" & Format(i + 1)
		Next i
		If gs_category = 2 Then
			g_resgriddata(0, ndisc + 2) = "判別群"
		End If
		nstep1 = g_rownumber(g_currentpage) - gs_estnumber
		If optData1.Checked Then
			For j = 0 To g_rownumber(g_currentpage) - 1
				g_resgriddata(j + 1, 0) = g_grid(g_currentpage, j + 1, 0)
				' Rows from the estimation block are always scored. Other unselected rows show
				' their name and group with blank scores.
				If g_varselect(j) = 1 Or j >= nstep1 Then
					g_resgriddata(j + 1, 1) = g_grid(g_currentpage, j + 1, gs_vardata(0))
					For i = 0 To ndisc - 1
						g_resgriddata(j + 1, i + 2) = Format(eval(i, j))
					Next i
					If gs_category = 2 Then
						' A score of 0 or more goes to the first group, matching the sign
						' convention set in set_cdisc.
						If eval(0, j) >= 0 Then
							g_resgriddata(j + 1, 3) = gs_catname1(0)
						Else
							g_resgriddata(j + 1, 3) = gs_catname1(1)
						End If
					End If
				Else
					g_resgriddata(j + 1, 1) = g_grid(g_currentpage, j + 1, gs_vardata(0))
					For i = 0 To ndisc - 1
						g_resgriddata(j + 1, i + 2) = ""
					Next i
					If gs_category = 2 Then
						g_resgriddata(j + 1, 3) = ""
					End If
				End If
			Next j

		Else 'plural data
			' The outer loop runs once per function and resets jrow each time. So names, groups
			' and the assigned group are rewritten with the same values, while each pass fills one
			' score column.
			For i = 0 To ndisc - 1
				jrow = 0
				For k = 0 To gs_category - 1
					For j = 0 To gs_recnumber(k) - 1
						g_resgriddata(jrow + 1, 0) = gs_recname2(k, j)
						g_resgriddata(jrow + 1, 1) = gs_catname1(k)
						g_resgriddata(jrow + 1, i + 2) = Format(eval(i, jrow))
						If gs_category = 2 Then
							If eval(0, jrow) >= 0 Then
								g_resgriddata(jrow + 1, 3) = gs_catname1(0)
							Else
								g_resgriddata(jrow + 1, 3) = gs_catname1(1)
							End If
						End If
						jrow = jrow + 1
					Next j
				Next k
			Next i
		End If

		If chkStandard.Checked Then
			For ki = 1 To ndisc
				ip = 0
				avex = 0
				variz = 0
				' The mean and the population variance are taken over non-blank cells whose row
				' name does not start with "@". Such rows are still standardized below. For
				' example, scores 1 and 3 give mean 2 and variance 5 - 4 = 1, so they become -1
				' and 1.
				For j = 0 To g_resgridrow - 1 'change(j,i) to (i,j) Qual 1.13
					If g_resgriddata(j + 1, ki + 1) <> "" And SLeft(g_resgriddata(j + 1, 0), 1) <> "@" Then
						avex = avex + g_resgriddata(j + 1, ki + 1)
						variz = variz + g_resgriddata(j + 1, ki + 1) ^ 2
						ip = ip + 1
					End If
				Next j
				avex = avex / ip
				variz = variz / ip - avex ^ 2
				For j = 0 To g_resgridrow - 1  'change(j,i) to (i,j) Qual 1.13
					If g_resgriddata(j + 1, ki + 1) <> "" Then
						g_resgriddata(j + 1, ki + 1) = Format((CDbl(g_resgriddata(j + 1, ki + 1)) - avex) / variz ^ 0.5)
					End If
				Next j
			Next ki
		End If

		g_resgridautodecimal = False
		If chkStandard.Checked Then
			g_resgridcaption = "標準化判別得点"
		Else
			g_resgridcaption = "判別得点"
		End If

		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid

		' Three-decimal formatting covers only the score columns, 2 through ndisc + 1.
		g_frmResultGrid.set_format(1, 2, g_resgridrow, ndisc + 1, "0.000")
		Exit Sub
ErrorHandler: 

		MsgBox(g_message, MsgBoxStyle.Exclamation)

	End Sub
End Class
