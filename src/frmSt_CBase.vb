' Builds frequency tables, contingency tables and chart data from the variables selected on the
' current page, and leaves the results in shared global arrays for separate result forms. The
' read, table and graph handlers each call stat_makedata with a mode number chosen from the data
' option and the selection count. The table and graph handlers then call a category routine that
' fills gs_cat, gs_catname and gs_catdata, which are read here to lay out g_resgriddata or
' g_resgraphdata. The per-variable table path goes through categoryn, which does its own
' distinct-value counting. After the arrays and captions are set, any existing result form is
' disposed and a new one is created. Option Compare Text makes every string equality here
' case-insensitive, including category matching and the combo text checks.
Option Compare Text

Friend Class frmSt_CBase
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Snapshot of one row-by-column cross-tab. row and col hold the category counts, data the cell
	''' counts, rdata and cdata the row and column sums, tdata the grand total, rname and cname the
	''' labels, and ctitle the column variable's name. A copy is needed because each
	''' stat_setcategory call overwrites the shared gs_cat arrays.
	''' </summary>
	Public Structure mcatdata
		Dim row As Integer
		Dim col As Integer
		Dim data(,) As Integer
		Dim rdata() As Integer
		Dim cdata() As Integer
		Dim tdata As Integer
		Dim rname() As String
		Dim cname() As String
		Dim ctitle As String
	End Structure

	''' <summary>
	''' Makes a separate frequency table for every variable. It collects each variable's distinct
	''' values, sorts them, counts them, and writes blocks of rows into g_resgriddata. Returns 0 on
	''' success, or 1 with g_message set when the sort reports failure.
	''' </summary>
	Private Function categoryn() As Integer
		'On Error GoTo L1
		Dim i, j, k, l, kari As Integer
		Dim varn As Integer = gs_varnumber 'ここで変数が決まる。
		' rown holds each variable's record count from gs_recnumber, and maxrow is the largest of
		' them.
		Dim rown(varn - 1) As Integer
		Dim maxrow As Integer = 0
		Dim cnum() As Integer
		Dim gdata(,) As String
		Dim maxcat As Integer

		For i = 0 To varn - 1
			rown(i) = gs_recnumber(i)
			If maxrow < rown(i) Then
				maxrow = rown(i)
			End If
		Next i

		ReDim cnum(varn - 1)
		' gdata is sized to the largest record count because a variable can never have more
		' distinct values than records.
		ReDim gdata(varn - 1, maxrow - 1)

		maxcat = 0
		For i = 0 To varn - 1
			cnum(i) = 0
			For j = 0 To rown(i) - 1
				kari = 0
				' Linear search among the values already found; a value is added only if no
				' earlier entry equals it. Under Option Compare Text, the values A, b, A, B give
				' just two categories, A and b.
				For k = 0 To cnum(i) - 1
					If gdata(i, k) = gs_data(j, i) Then
						kari = 1
						Exit For
					End If
				Next
				If kari = 0 Then
					gdata(i, cnum(i)) = CStr(gs_data(j, i))
					cnum(i) = cnum(i) + 1
				End If
			Next
			If maxcat < cnum(i) Then
				maxcat = cnum(i)
			End If
		Next i

		' Only the last dimension changes, which is the one ReDim Preserve allows; the second
		' bound is trimmed to the largest distinct count.
		ReDim Preserve gdata(varn - 1, maxcat - 1)

		For i = 0 To varn - 1
			Dim cat(cnum(i) - 1) As String
			Dim catnrow(cnum(i)) As Integer
			For k = 0 To cnum(i) - 1
				cat(k) = gdata(i, k)
			Next

			' Each variable's categories are sorted through a temporary array and written back, so
			' table columns appear in the order str_quick_sort3 leaves them. A return of 1 aborts
			' with the category error message.
			l = str_quick_sort3(cnum(i), cat, catnrow, 0)
			If l = 1 Then GoTo L1
			For k = 0 To cnum(i) - 1
				gdata(i, k) = cat(k)
			Next
		Next i

		' The fresh allocation holds default values, so the tally below starts from zero and never
		' adds to an earlier run's counts.
		ReDim gs_catdata(varn - 1, maxcat - 1)

		For i = 0 To varn - 1
			For j = 0 To rown(i) - 1
				For k = 0 To cnum(i) - 1
					If gs_data(j, i) = gdata(i, k) Then
						' Each record is compared with every category of its variable and
						' increments the one it matches.
						gs_catdata(i, k) = CInt(gs_catdata(i, k)) + 1
					End If
				Next
			Next
		Next

		' Each variable takes two rows (names, counts), or three with percentages. The values
		' passed to ReDim are upper bounds, so row 0 stays empty and rows 1 to 2*varn or 3*varn
		' are used.
		If chkPercent.Checked = False Then
			g_resgridrow = 2 * varn
		Else
			g_resgridrow = 3 * varn
		End If
		' Column 0 holds row labels, and the total sits after the last category. For example,
		' categories A and B use columns 1 and 2 with the total in column 3. Variables with fewer
		' than maxcat categories leave trailing cells empty.
		g_resgridcol = maxcat + 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)

		If chkPercent.Checked = False Then
			For i = 0 To varn - 1
				g_resgriddata(2 * i + 1, 0) = gs_varname(i)
				g_resgriddata(2 * i + 2, 0) = "" & "　度数"
				For j = 0 To cnum(i) - 1
					g_resgriddata(2 * i + 1, j + 1) = gdata(i, j)
					g_resgriddata(2 * i + 2, j + 1) = gs_catdata(i, j)
				Next
				g_resgriddata(2 * i + 1, cnum(i) + 1) = CStr(vbNullString) & "合計"
				g_resgriddata(2 * i + 2, cnum(i) + 1) = rown(i)
			Next
		Else
			For i = 0 To varn - 1
				g_resgriddata(3 * i + 1, 0) = gs_varname(i)
				g_resgriddata(3 * i + 2, 0) = "" & "　度数"
				g_resgriddata(3 * i + 3, 0) = "" & "　割合"
				For j = 0 To cnum(i) - 1
					g_resgriddata(3 * i + 1, j + 1) = gdata(i, j)
					g_resgriddata(3 * i + 2, j + 1) = gs_catdata(i, j)
					' Share of this category among the variable's records; 2 of 3 records formats
					' as 66.67%.
					g_resgriddata(3 * i + 3, j + 1) = Format(CDbl(gs_catdata(i, j)) / rown(i), "0.00%")
				Next
				g_resgriddata(3 * i + 1, cnum(i) + 1) = CStr(vbNullString) & "合計"
				g_resgriddata(3 * i + 2, cnum(i) + 1) = rown(i)
				g_resgriddata(3 * i + 3, cnum(i) + 1) = Format(1!, "0.00%")
			Next
		End If

		g_resgridcaption = "1次元分割表"
		' The previous grid form is disposed before a new one is assigned, so g_frmResultGrid
		' holds a single instance.
		If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid()

		Return 0

L1:
		g_message = "カテゴリ設定に問題があります。(categoryn)"
		Return 1
	End Function

	''' <summary>
	''' Builds the cross-tab grid for the grid result form. optData1 tabulates variable 0 against
	''' the others. optData2 either tabulates through stat_setcategory1 when chkConnect is checked
	''' or hands off to categoryn. Any routine returning 1 jumps to L1, which shows g_message.
	''' </summary>
	Public Sub cmdCont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCont.Click
		'On Error GoTo L1
		Dim i, k, c, r, dnum, kari As Integer
		Dim maxrow, maxcol As Integer

		' Default message shown by L1 unless a later check replaces it.
		g_message = "処理できません。"
		' One-element placeholders, resized to the category counts once gs_cat is known.
		Dim rcat(1 - 1) As Integer
		Dim ccat(1 - 1) As Integer

		If optData1.Checked Then
			' With one or two variables, a single cross-tab is prepared here. With more,
			' stat_makedata runs in mode 100 and each pair is categorised in the loop further
			' down.
			If gs_pvarnumber <= 2 Then
				dnum = 4
				kari = stat_makedata(dnum)
				If kari = 1 Then GoTo L1

				' gs_mode22, reset to 0 on load, picks between the two category routines.
				If gs_mode22 = 0 Then
					kari = stat_setcategory(0, 1)
				Else
					kari = stat_setcategory_c(0, 1)
				End If
				If kari = 1 Then GoTo L1
				ReDim rcat(gs_cat(0) - 1)
				ReDim ccat(gs_cat(1) - 1)
			Else
				dnum = 100
				kari = stat_makedata(dnum)
				If kari = 1 Then GoTo L1
			End If

		ElseIf optData2.Checked Then 'optData2
			If gs_pvarnumber = 0 Then
				g_message = "変数を選んで下さい。"
				GoTo L1
			End If

			dnum = 3
			kari = stat_makedata(dnum) 'データを作る。

			If kari = 1 Then GoTo L1

			If chkConnect.Checked = True Then
				'変数ごとの度数集計---
				kari = stat_setcategory1() 'カテゴリーを設定する。（変数ごとの度数集計）
				If kari = 1 Then GoTo L1
				ReDim rcat(gs_cat(0) - 1)
				ReDim ccat(gs_cat(1) - 1)
			Else
				'１次元分割表作成  変数べつの度数分布を行う。---
				kari = categoryn()
				If kari = 1 Then GoTo L1
				' categoryn has already filled the grid and created the result form, so nothing
				' below applies.
				Exit Sub
			End If

		End If

		Dim mcat(0) As mcatdata 'カテゴリーの集計となるデータ

		' Variable 0 is always the row variable. Each pass pairs it with variable i+1 and copies
		' the result into mcat(i) before the next stat_setcategory call overwrites gs_catdata.
		If optData1.Checked And gs_varnumber >= 3 Then
			maxcol = 0
			ReDim mcat(gs_varnumber - 2)
			For i = 0 To gs_varnumber - 2
				kari = stat_setcategory(0, i + 1)
				If kari = 1 Then GoTo L1
				If i = 0 Then
					' maxrow comes only from the first pair, and the layout below reuses
					' mcat(0).row and rname for every block.
					maxrow = gs_cat(0) + 1
				End If

				' Each block spans a label column, its categories and a total column (col+2
				' cells). The first block adds one less because maxcol serves as an upper bound.
				' Blocks with 3 and 2 categories give maxcol = 4 + 4 = 8, filling columns 0 to 8.
				If i = 0 Then
					maxcol = maxcol + gs_cat(1) + 1
				Else
					maxcol = maxcol + gs_cat(1) + 2
				End If

				'データ数の集計を行う-------------
				mcat(i).row = gs_cat(0)
				mcat(i).col = gs_cat(1)
				ReDim mcat(i).data(gs_cat(0) - 1, gs_cat(1) - 1)
				ReDim mcat(i).rdata(gs_cat(0) - 1)
				ReDim mcat(i).cdata(gs_cat(1) - 1)
				ReDim mcat(i).rname(gs_cat(0) - 1)
				ReDim mcat(i).cname(gs_cat(1) - 1)
				mcat(i).tdata = 0
				For r = 0 To gs_cat(0) - 1
					mcat(i).rdata(r) = 0
					mcat(i).rname(r) = gs_varname(0) & ":" & gs_catname(0, r)
					For c = 0 To gs_cat(1) - 1
						mcat(i).data(r, c) = gs_catdata(r, c)
						mcat(i).rdata(r) = mcat(i).rdata(r) + gs_catdata(r, c)
						mcat(i).tdata = mcat(i).tdata + gs_catdata(r, c)
					Next c
				Next r

				mcat(i).ctitle = gs_varname(i + 1)
				For c = 0 To gs_cat(1) - 1
					mcat(i).cdata(c) = 0
					mcat(i).cname(c) = gs_catname(1, c)
					For r = 0 To gs_cat(0) - 1
						mcat(i).cdata(c) = mcat(i).cdata(c) + gs_catdata(r, c)
					Next r
				Next c
				'---------------------------------
			Next i
		Else

			For r = 1 To gs_cat(0)
				rcat(r - 1) = 0
			Next r

			For c = 1 To gs_cat(1)
				ccat(c - 1) = 0
			Next c

			' From here on dnum is reused as the grand total of all cells.
			dnum = 0

			' Row sums, column sums and the grand total are built in one pass; cells [[2,1],[0,3]]
			' give rcat 3,3, ccat 2,4 and dnum 6.
			For r = 0 To gs_cat(0) - 1
				For c = 0 To gs_cat(1) - 1
					rcat(r) = rcat(r) + gs_catdata(r, c)
					ccat(c) = ccat(c) + gs_catdata(r, c)
					dnum = dnum + gs_catdata(r, c)
				Next c
			Next r
		End If

		' These sizes are ReDim upper bounds, so the total row or column usually sits at the bound
		' itself. Percentage layouts double the rows because each count row is followed by a ratio
		' row.
		If chkPercent.Checked = False Then

			If optData1.Checked Then
				If gs_varnumber = 1 Then
					g_resgridcaption = "１次元分割表"
					g_resgridrow = gs_cat(1)
					g_resgridcol = gs_cat(0) + 1
				ElseIf gs_varnumber = 2 Then
					g_resgridcaption = "２次元分割表"
					g_resgridrow = gs_cat(0) + 1
					g_resgridcol = gs_cat(1) + 1
				ElseIf gs_varnumber >= 3 Then
					g_resgridcaption = "複数変数２次元分割表"
					g_resgridrow = maxrow
					g_resgridcol = maxcol
				End If
			Else 'optData2
				If gs_varnumber = 1 Then
					g_resgridcaption = "分割表"
					g_resgridrow = gs_cat(0) 'カテゴリの行数
					g_resgridcol = gs_cat(1) + 1 'カテゴリの列数＋１
				Else
					g_resgridcaption = "分割表"
					g_resgridrow = gs_cat(0) + 1 'カテゴリの行数＋1
					g_resgridcol = gs_cat(1) + 1 'カテゴリの列数＋１
				End If
			End If

		Else 'chkPecent.Value=1   OK

			If optData1.Checked Then 'OKOK
				If gs_varnumber = 1 Then
					g_resgridcaption = "１次元分割表"
					g_resgridrow = gs_cat(1) * 2
					g_resgridcol = gs_cat(0) + 1
				ElseIf gs_varnumber = 2 Then
					g_resgridcaption = "２次元分割表"
					g_resgridrow = (gs_cat(0) + 1) * 2
					g_resgridcol = gs_cat(1) + 1
				ElseIf gs_varnumber >= 3 Then
					g_resgridcaption = "複数変数２次元分割表"
					g_resgridrow = maxrow * 2
					g_resgridcol = maxcol
				End If
			Else 'optData2
				If gs_varnumber = 1 Then
					g_resgridcaption = "分割表"
					g_resgridrow = gs_cat(0) * 2
					g_resgridcol = gs_cat(1) + 1
				Else
					g_resgridcaption = "分割表"
					g_resgridrow = (gs_cat(0) + 1) * 2 'カテゴリの行数＋1
					g_resgridcol = gs_cat(1) + 1
				End If
			End If
		End If

		' Reallocating clears any earlier table before the cells are written.
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)

		If chkPercent.Checked = False Then
			If optData1.Checked Then
				If gs_varnumber = 1 Then
					' With one variable its categories run across the columns, so counts are read
					' as gs_catdata(c, 0).
					g_resgriddata(0, 0) = gs_varname(0)
					For c = 0 To gs_cat(0) - 1
						g_resgriddata(0, c + 1) = gs_catname(0, c)
					Next c
					g_resgriddata(0, gs_cat(0) + 1) = CStr(vbNullString) & "合計"
					g_resgriddata(1, 0) = "" & "　度数"
					For c = 0 To gs_cat(0) - 1
						g_resgriddata(1, c + 1) = Format(gs_catdata(c, 0), "")
					Next c
					g_resgriddata(1, gs_cat(0) + 1) = Format(dnum, "")

				ElseIf gs_varnumber = 2 Then
					g_resgriddata(0, 0) = gs_varname(1)
					For c = 0 To gs_cat(1) - 1
						g_resgriddata(0, c + 1) = gs_catname(1, c)
					Next c
					g_resgriddata(0, gs_cat(1) + 1) = CStr(vbNullString) & "合計"
					For r = 0 To gs_cat(0) - 1
						g_resgriddata(r + 1, 0) = gs_varname(0) & ":" & gs_catname(0, r)
					Next r
					g_resgriddata(gs_cat(0) + 1, 0) = CStr(vbNullString) & "合計"

					For r = 0 To gs_cat(0) - 1
						For c = 0 To gs_cat(1) - 1
							g_resgriddata(r + 1, c + 1) = Format(gs_catdata(r, c), "")
						Next c
						g_resgriddata(r + 1, gs_cat(1) + 1) = Format(rcat(r), "")
					Next r

					For c = 0 To gs_cat(1) - 1
						g_resgriddata(gs_cat(0) + 1, c + 1) = Format(ccat(c), "")
					Next c
					' The bottom-right grand total is written only when there is more than one
					' column category; otherwise that cell stays empty.
					If gs_cat(1) > 1 Then g_resgriddata(gs_cat(0) + 1, gs_cat(1) + 1) = Format(dnum, "")

				ElseIf gs_varnumber >= 3 Then
					' k walks across the whole grid with one block per column variable. A block
					' has a title column with row labels, one column per category with its sum in
					' the total row, and a 合計 column with row sums and the block total.
					k = 0
					For i = 0 To gs_varnumber - 2
						g_resgriddata(0, k) = mcat(i).ctitle
						For r = 0 To mcat(0).row - 1
							g_resgriddata(r + 1, k) = mcat(0).rname(r)
						Next r
						g_resgriddata(mcat(0).row + 1, k) = CStr(vbNullString) & "合計"
						k = k + 1
						For c = 0 To mcat(i).col - 1
							g_resgriddata(0, k) = mcat(i).cname(c)
							For r = 0 To mcat(0).row - 1
								g_resgriddata(r + 1, k) = mcat(i).data(r, c)
							Next r
							g_resgriddata(mcat(0).row + 1, k) = mcat(i).cdata(c)
							k = k + 1
						Next c
						g_resgriddata(0, k) = CStr(vbNullString) & "合計"
						For r = 0 To mcat(0).row - 1
							g_resgriddata(r + 1, k) = mcat(i).rdata(r)
						Next r
						g_resgriddata(mcat(0).row + 1, k) = mcat(i).tdata
						k = k + 1
					Next i
				End If

			Else 'optData2
				If gs_varnumber = 1 Then
					For c = 0 To gs_cat(1) - 1
						g_resgriddata(0, c + 1) = gs_catname(1, c)
					Next c
					g_resgriddata(0, gs_cat(1) + 1) = CStr(vbNullString) & "合計"
					g_resgriddata(1, 0) = gs_varname(0)
					For c = 0 To gs_cat(1) - 1
						g_resgriddata(1, c + 1) = gs_catdata(0, c)
					Next c
					g_resgriddata(1, gs_cat(1) + 1) = dnum
				Else
					' Row labels come from variable names, one per variable, while counts run over
					' gs_cat(0) rows. This layout therefore needs stat_setcategory1 to yield one
					' category row per variable.
					For c = 0 To gs_cat(1) - 1
						g_resgriddata(0, c + 1) = gs_catname(1, c)
					Next c
					g_resgriddata(0, gs_cat(1) + 1) = CStr(vbNullString) & "合計"
					For r = 0 To gs_varnumber - 1
						g_resgriddata(r + 1, 0) = gs_varname(r)
					Next r
					g_resgriddata(gs_varnumber + 1, 0) = CStr(vbNullString) & "合計"
					For r = 0 To gs_cat(0) - 1
						For c = 0 To gs_cat(1) - 1
							g_resgriddata(r + 1, c + 1) = Format(gs_catdata(r, c), "")
						Next c
						g_resgriddata(r + 1, gs_cat(1) + 1) = Format(rcat(r), "")
					Next r

					For c = 0 To gs_cat(1) - 1
						g_resgriddata(gs_cat(0) + 1, c + 1) = Format(ccat(c), "")
					Next c

					If gs_cat(1) > 1 Then g_resgriddata(gs_cat(0) + 1, gs_cat(1) + 1) = Format(dnum, "")
				End If

			End If

		Else

			If chkPercent.Checked Then
				If optData1.Checked Then
					If gs_varnumber = 1 Then 'OKOK

						g_resgriddata(0, 0) = gs_varname(0)
						For c = 0 To gs_cat(0) - 1
							g_resgriddata(0, c + 1) = gs_catname(0, c)
						Next c
						g_resgriddata(0, gs_cat(0) + 1) = CStr(vbNullString) & "合計"
						g_resgriddata(1, 0) = "" & " 度数"
						g_resgriddata(2, 0) = "" & " 割合"
						For c = 0 To gs_cat(0) - 1
							g_resgriddata(1, c + 1) = gs_catdata(c, 0)
							' The ratio is taken against dnum. Because / produces a Double, a zero
							' total gives a non-finite value rather than an exception.
							g_resgriddata(2, c + 1) = Format(gs_catdata(c, 0) / dnum, "0.00%")
						Next c
						g_resgriddata(1, gs_cat(0) + 1) = dnum
						g_resgriddata(2, gs_cat(0) + 1) = "100.00" & "%"
					ElseIf gs_varnumber = 2 Then
						g_resgriddata(0, 0) = gs_varname(1)
						For c = 0 To gs_cat(1) - 1
							g_resgriddata(0, c + 1) = gs_catname(1, c)
						Next c
						g_resgriddata(0, gs_cat(1) + 1) = CStr(vbNullString) & "合計"
						For r = 0 To gs_cat(0) - 1
							' Each row category takes two grid rows: counts on the odd row and row
							' percentages on the even row below it.
							g_resgriddata(r * 2 + 1, 0) = gs_varname(0) & ":" & gs_catname(0, r)
							g_resgriddata(r * 2 + 2, 0) = "" & "　割合"
						Next r
						g_resgriddata(gs_cat(0) * 2 + 1, 0) = CStr(vbNullString) & "合計"

						For r = 0 To gs_cat(0) - 1
							For c = 0 To gs_cat(1) - 1
								g_resgriddata(r * 2 + 1, c + 1) = gs_catdata(r, c)
								' Row percentage is the cell over its row total; row counts 3 and
								' 1 become 75.00% and 25.00%.
								g_resgriddata(r * 2 + 2, c + 1) = Format(gs_catdata(r, c) / rcat(r), "0.00" & "%")
							Next c
							g_resgriddata(r * 2 + 1, gs_cat(1) + 1) = rcat(r)
							g_resgriddata(r * 2 + 2, gs_cat(1) + 1) = "100.00" & "%"
						Next r

						For c = 0 To gs_cat(1) - 1
							g_resgriddata(gs_cat(0) * 2 + 1, c + 1) = ccat(c)
							' The total row's ratios are column totals over the grand total.
							g_resgriddata(gs_cat(0) * 2 + 2, c + 1) = Format(ccat(c) / dnum, "0.00" & "%")
						Next c

						If gs_cat(1) > 1 Then
							g_resgriddata(gs_cat(0) * 2 + 1, gs_cat(1) + 1) = dnum
							g_resgriddata(gs_cat(0) * 2 + 2, gs_cat(1) + 1) = "100.00" & "%"
						End If
					ElseIf gs_varnumber >= 3 Then
						k = 0
						For i = 0 To gs_varnumber - 2
							g_resgriddata(0, k) = mcat(i).ctitle
							For r = 0 To mcat(0).row - 1
								g_resgriddata(r * 2 + 1, k) = mcat(0).rname(r)
								g_resgriddata(r * 2 + 2, k) = "" & "　割合"
							Next r
							g_resgriddata(mcat(0).row * 2 + 1, k) = CStr(vbNullString) & "合計"
							g_resgriddata(mcat(0).row * 2 + 2, k) = "" & "　割合"
							k = k + 1
							For c = 0 To mcat(i).col - 1
								g_resgriddata(0, k) = mcat(i).cname(c)
								For r = 0 To mcat(0).row - 1
									g_resgriddata(r * 2 + 1, k) = mcat(i).data(r, c)
									' Within each block, cells are shown as shares of their row
									' total, and column sums as shares of that block's total.
									g_resgriddata(r * 2 + 2, k) = Format(mcat(i).data(r, c) / mcat(i).rdata(r), "0.00" & "%")
								Next r
								g_resgriddata(mcat(0).row * 2 + 1, k) = mcat(i).cdata(c)
								g_resgriddata(mcat(0).row * 2 + 2, k) = Format(mcat(i).cdata(c) / mcat(i).tdata, "0.00" & "%")
								k = k + 1
							Next c
							g_resgriddata(0, k) = CStr(vbNullString) & "合計"
							For r = 0 To mcat(0).row - 1
								g_resgriddata(r * 2 + 1, k) = mcat(i).rdata(r)
								g_resgriddata(r * 2 + 2, k) = Format(1, "0.00" & "%")
							Next r
							g_resgriddata(mcat(0).row * 2 + 1, k) = mcat(i).tdata
							g_resgriddata(mcat(0).row * 2 + 2, k) = Format(1, "0.00" & "%")
							k = k + 1
						Next i

					End If
				Else 'optData2
					If gs_varnumber = 1 Then 'OKOK
						g_resgriddata(0, 0) = gs_varname(0)
						For c = 0 To gs_cat(1) - 1
							g_resgriddata(0, c + 1) = gs_catname(1, c)
						Next c
						g_resgriddata(0, gs_cat(1) + 1) = CStr(vbNullString) & "合計"
						g_resgriddata(1, 0) = "" & "　度数"
						g_resgriddata(2, 0) = "" & "　割合"
						For c = 0 To gs_cat(1) - 1
							g_resgriddata(1, c + 1) = Format(gs_catdata(0, c), "")
							g_resgriddata(2, c + 1) = Format(gs_catdata(0, c) / dnum, "0.00" & "%")
						Next c
						g_resgriddata(1, gs_cat(1) + 1) = Format(dnum, "")
						g_resgriddata(2, gs_cat(1) + 1) = "100.00" & "%"
					Else 'gs_pvarnumber > 1   OK
						For c = 0 To gs_cat(1) - 1
							g_resgriddata(0, c + 1) = gs_catname(1, c)
						Next c
						g_resgriddata(0, gs_cat(1) + 1) = CStr(vbNullString) & "合計"
						For r = 0 To gs_varnumber - 1
							g_resgriddata(r * 2 + 1, 0) = gs_varname(r)
							g_resgriddata(r * 2 + 2, 0) = "" & "　割合"
						Next r
						g_resgriddata(gs_varnumber * 2 + 1, 0) = CStr(vbNullString) & "合計"
						g_resgriddata(gs_varnumber * 2 + 2, 0) = "" & "　割合"
						For r = 0 To gs_cat(0) - 1
							For c = 0 To gs_cat(1) - 1
								g_resgriddata(r * 2 + 1, c + 1) = Format(gs_catdata(r, c), "")
								g_resgriddata(r * 2 + 2, c + 1) = Format(gs_catdata(r, c) / rcat(r), "0.00" & "%")
							Next c
							g_resgriddata(r * 2 + 1, gs_cat(1) + 1) = Format(rcat(r), "")
							g_resgriddata(r * 2 + 2, gs_cat(1) + 1) = "100.00" & "%"
						Next r

						For c = 0 To gs_cat(1) - 1
							g_resgriddata(gs_cat(0) * 2 + 1, c + 1) = Format(ccat(c), "")
							g_resgriddata(gs_cat(0) * 2 + 2, c + 1) = Format(ccat(c) / dnum, "0.00" & "%")
						Next c

						If gs_cat(1) > 1 Then
							g_resgriddata(gs_cat(0) * 2 + 1, gs_cat(1) + 1) = Format(dnum, "")
							g_resgriddata(gs_cat(0) * 2 + 2, gs_cat(1) + 1) = "100.00" & "%"
						End If
					End If
				End If
			End If
		End If

		' The old grid form is disposed before the new one is created, as in categoryn.
		If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid()

		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub

	End Sub

	''' <summary>
	''' Builds chart data in g_resgraphdata from one or two variables (optData1) or from
	''' stat_setcategory1's table (optData2), then recreates the graph form.
	''' </summary>
	Private Sub cmdGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGraph.Click
		'On Error GoTo L1

		Dim r, kari, c, dnum, cc, flg As Integer
		Dim prefix As String

		g_message = "処理できません。"

		If optData1.Checked Then
			If gs_pvarnumber = 0 Then
				g_message = "変数を選んで下さい。"
				GoTo L1
			End If
			If gs_pvarnumber > 2 Then
				g_message = "変数は２つ以下です。"
				GoTo L1
			End If

			dnum = 4
			kari = stat_makedata(dnum)
			If kari = 1 Then GoTo L1
			kari = stat_setcategory(0, 1) 'カテゴリーを設定する。
			If kari = 1 Then GoTo L1
		Else
			If gs_pvarnumber = 0 Then
				g_message = "変数を選んで下さい。"
				GoTo L1
			End If

			dnum = 3
			kari = stat_makedata(dnum)
			If kari = 1 Then GoTo L1
			kari = stat_setcategory1()
			If kari = 1 Then GoTo L1
		End If

		' cc picks a single row category to chart on its own. It stays -1 unless cmbVar's text
		' equals a row category name, then ">", then the second variable's name.
		cc = -1
		If gs_pvarnumber > 1 Then
			For r = 0 To gs_cat(0) - 1
				If cmbVar.Text = gs_catname(0, r) & ">" & gs_varname(1) Then
					cc = r
					Exit For
				End If
			Next r
		End If

		' Maps the chosen chart name to g_graphtype. The 0/1 variant shares the horizontal-bar
		' code and is marked by flg = 1. Text matching no name leaves g_graphtype unchanged.
		flg = 0
		If cmbGraph.Text = "棒グラフ" Then
			g_graphtype = 5
		ElseIf cmbGraph.Text = "積重ね棒グラフ" Then
			g_graphtype = 6
		ElseIf cmbGraph.Text = "横棒グラフ" Then
			g_graphtype = 9
		ElseIf cmbGraph.Text = "0/1回答横棒グラフ" Then
			g_graphtype = 9
			flg = 1
		ElseIf cmbGraph.Text = "積重ね横棒グラフ" Then
			g_graphtype = 10
		ElseIf cmbGraph.Text = "横帯グラフ" Then
			g_graphtype = 13
		ElseIf cmbGraph.Text = "円グラフ" Then
			g_graphtype = 8
			' A pie chart needs either a single variable or a single chosen row category.
			If (cc = -1) And (gs_varnumber <> 1) Then
				g_message = "変数は１つだけ選んで下さい。"
				MsgBox(g_message, MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		If gs_varnumber = 1 Then
			g_resgraphcaption = "集計結果 [" & gs_varname(0) & "]"
		Else
			If (gs_varnumber > 1) And (flg = 0) Then
				If (cc <> -1) Then
					g_resgraphcaption = "集計結果［" & g_grid(g_currentpage, 0, gs_vardata(0)) & ":" & cmbVar.Text & "］"
				Else
					g_resgraphcaption = "集計結果"
				End If
			Else
				g_resgraphcaption = "集計結果"
			End If
		End If
		' A chosen category is charted as one series of gs_cat(1) values. Otherwise the whole
		' table is used, with row categories as rows and column categories as columns.
		If (cc <> -1) Then
			g_resgraphrow = gs_cat(1)
			g_resgraphcol = 1
		Else
			g_resgraphrow = gs_cat(0)
			g_resgraphcol = gs_cat(1)
		End If

		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

		If (cc <> -1) Then
			g_resgraphdata(0, 1) = gs_varname(0) & ":" & cmbVar.Text
			prefix = CStr(vbNullString)
			' Label cells are written only when chkName is unchecked or the table shape differs
			' from the previous run's g_presgraphrow and g_presgraphcol.
			If ((chkName.CheckState = 0) Or (g_presgraphrow <> g_resgraphrow) Or (g_presgraphcol <> g_resgraphcol)) Then
				For r = 1 To g_resgraphrow
					g_resgraphdata(r, 0) = prefix & gs_catname(1, r - 1)
				Next r
			End If
			For r = 1 To g_resgraphrow
				g_resgraphdata(r, 1) = gs_catdata(cc, r - 1)
			Next r
		Else
			If gs_varnumber = 1 Then
				g_resgraphdata(0, 0) = gs_varname(0)
				g_resgraphdata(0, 1) = "度数"
			Else
				g_resgraphdata(0, 0) = gs_varname(0) & "\" & gs_varname(1)
				prefix = CStr(vbNullString)
				If ((chkName.CheckState = 0) Or (g_presgraphrow <> g_resgraphrow) Or (g_presgraphcol <> g_resgraphcol)) Then
					For c = 1 To g_resgraphcol
						g_resgraphdata(0, c) = prefix & gs_catname(1, c - 1)
					Next c
				End If
			End If
			prefix = CStr(vbNullString)
			If ((chkName.CheckState = 0) Or (g_presgraphrow <> g_resgraphrow) Or (g_presgraphcol <> g_resgraphcol)) Then
				For r = 1 To g_resgraphrow
					g_resgraphdata(r, 0) = prefix & gs_catname(0, r - 1)
				Next r
			End If
			For r = 1 To g_resgraphrow
				For c = 1 To g_resgraphcol
					g_resgraphdata(r, c) = gs_catdata(r - 1, c - 1)
				Next c
			Next r
		End If

		' The shape is recorded before the 0/1 adjustment below changes g_resgraphcol, so the next
		' comparison uses the full table's width.
		g_presgraphrow = g_resgraphrow
		g_presgraphcol = g_resgraphcol

		Dim srdata(1) As Double
		'０１回答用横棒グラフに適応して値を求める。
		If g_graphtype = 9 And flg = 1 Then
			' Needs exactly two answer categories. Each row's value becomes the share of the
			' second one, so counts 3 and 1 give 1 / (3 + 1) = 0.25, and only column 1 is kept.
			If gs_cat(1) <> 2 Then
				g_message = "このグラフは使えません。"
				GoTo L1
			End If
			For r = 1 To g_resgraphrow
				srdata(0) = CDbl(gs_catdata(r - 1, 0))
				srdata(1) = CDbl(gs_catdata(r - 1, 1))
				g_resgraphdata(r, 1) = srdata(1) / (srdata(0) + srdata(1))
			Next r
			g_resgraphcol = 1
		End If
		If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
		g_frmResultGraph = New frmResultGraph()

		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub

	End Sub

	''' <summary>
	''' Prepares data with stat_makedata for the current selection and refills cmbVar. It uses mode
	''' 2 for one variable and mode 0 for two under optData1, and mode 3 under optData2.
	''' </summary>
	Private Sub cmdRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRead.Click
		'On Error GoTo L1

		Dim k, dnum, i As Integer

		g_message = "処理できません。"
		If optData1.Checked Then
			If gs_pvarnumber = 1 Then
				dnum = 2
			ElseIf gs_pvarnumber = 2 Then
				dnum = 0
			Else
				g_message = "変数を１つか２つ選んで下さい。"
				GoTo L1
			End If
		ElseIf optData2.Checked Then
			' When the current page has only one column, the selection is forced to that column,
			' so no choice is required.
			If g_colnumber(g_currentpage) = 1 Then
				ReDim gs_pvardata(0)
				gs_pvarnumber = 1
				gs_pvardata(0) = 1
			ElseIf gs_pvarnumber < 1 Then
				g_message = "変数を選んで下さい。"
				GoTo L1
			End If
			dnum = 3
		End If

		k = stat_makedata(dnum)

		If k = 1 Then
			GoTo L1
		End If
		cmbVar.Items.Clear()
		cmbVar.Items.Add("自動")
		If optData1.Checked = True And gs_pvarnumber > 1 Then
			For i = 0 To gs_varnumber - 1
				' Both Nothing and empty names compare equal to vbNullString, so unnamed variables
				' are listed as var followed by their gs_vardata value.
				If gs_varname(i) = vbNullString Then
					cmbVar.Items.Add("var" & Format(gs_vardata(i), ""))
				Else
					cmbVar.Items.Add(gs_varname(i))
				End If
			Next
		End If
		' 自動 is chosen for a single variable or for optData2; otherwise the first variable's label
		' is preselected.
		If gs_pvarnumber = 1 Or optData2.Checked = True Then
			cmbVar.Text = "自動"
		Else
			If gs_varname(0) = vbNullString Then
				cmbVar.Text = "var" & Format(gs_vardata(0), "")
			Else
				cmbVar.Text = gs_varname(0)
			End If
		End If
		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub

	End Sub

	''' <summary>
	''' Only constructs the settings form and keeps it in g_frmSt_Set.
	''' </summary>
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		g_frmSt_Set = New frmSt_Set()
	End Sub

	''' <summary>
	''' Places the form 25 pixels from the top and 25 pixels in from the right of the MDI analysis
	''' window's width, then fills both combo boxes. It also resets gs_mode22 so that cmdCont uses
	''' stat_setcategory by default.
	''' </summary>
	Private Sub frmSt_CBase_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		'変数リスト

		Me.Top = 25
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
		cmbVar.Items.Clear()
		cmbVar.Items.Add("自動")
		cmbVar.Text = "自動"

		cmbGraph.Items.Clear()
		cmbGraph.Items.Add("棒グラフ")
		cmbGraph.Items.Add("積重ね棒グラフ")
		cmbGraph.Items.Add("横棒グラフ")
		cmbGraph.Items.Add("積重ね横棒グラフ")
		cmbGraph.Items.Add("横帯グラフ")
		cmbGraph.Items.Add("0/1回答横棒グラフ")
		cmbGraph.Items.Add("円グラフ")
		cmbGraph.Text = "棒グラフ"

		gs_mode22 = 0


	End Sub

	''' <summary>
	''' Clears the global reference so it no longer holds the closed instance.
	''' </summary>
	Private Sub frmSt_CBase_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
		g_frmSt_CBase = Nothing
	End Sub

	Private Sub frmSt_CBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub
End Class
