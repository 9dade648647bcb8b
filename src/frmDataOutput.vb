' Generates data for the grid editor's current page from several sources: a fixed value, an
' arithmetic sequence, a user-defined discrete distribution, a named one-variable distribution, or
' a correlated two-variable normal pair. It can also fill cells with means of repeated draws. Each
' generator writes either into g_grid cells chosen by a selection in g_frmGridEdit and copies
' those cells back to grdData, or into a local array that is shown in a fresh frmResultGrid.
' change_distparam turns the chosen distribution and its parameters into a density formula,
' theoretical moments and a plotting range held in this form's fields. cmdStat and cmdDensity
' display those fields. cmbSample and the option buttons preset the parameter boxes and the
' decimal count used by every generator.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmDataOutput
	Inherits System.Windows.Forms.Form
	' データ作成フォーム
	Private g_fname As String
	''' <summary>
	''' Set to 1 for the Poisson and binomial entries and to 0 for every other case; cmdDensity
	''' refuses to plot when it is 1, and cmbSample uses it to choose 0 or 3 decimals.
	''' </summary>
	Private disc As Integer
	''' <summary>
	''' Theoretical mean and variance of the one-variable distribution, filled by change_distparam;
	''' -9.99999999E+99 marks a moment that is undefined for the current parameters.
	''' </summary>
	Private distmean As Double
	Private distvar As Double
	''' <summary>
	''' Two-variable counterparts of distmean and distvar, one per axis, plus the correlation;
	''' change_distparam copies them straight from the text boxes.
	''' </summary>
	Private distmean1 As Double
	Private distmean2 As Double
	Private distvar1 As Double
	Private distvar2 As Double
	Private distcorrel As Double
	''' <summary>
	''' Plotting range for the one-variable density; change_distparam first sets a rough range, then
	''' replaces it with the values Stat.stat_scale leaves in gs_init, gs_end and gs_div.
	''' </summary>
	Private minx As Double
	Private maxx As Double
	Private mesx As Double
	''' <summary>
	''' Per-axis plotting ranges and division counts for the two-variable density, taken from two
	''' separate Stat.stat_scale calls.
	''' </summary>
	Private minx1 As Double
	Private maxx1 As Double
	Private minx2 As Double
	Private maxx2 As Double
	Private ndiv1 As Integer
	Private ndiv2 As Integer
	Private dmode As Integer
	''' <summary>
	''' Attaches the form to the MDI parent in g_frmMDIAnalysis and shows it as soon as it is
	''' constructed, so callers need only create it.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show()
	End Sub
	''' <summary>
	''' Fills txtProb with equal probabilities, one per comma-separated entry of txtDivdata.
	''' Example: "a,b,c" gets a trailing comma, three commas are counted, and txtProb becomes
	''' "1/3,1/3,1/3", which cmdOutput later splits at the slash. An empty txtDivdata gives n = 0
	''' and an empty txtProb.
	''' </summary>
	Private Sub cmdEqual_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEqual.Click
		Dim i, j, n As Integer
		
		On Error GoTo L0
		
		g_message = "等確率の設定に失敗しました。"
		
		Dim tmp1 As String
		tmp1 = txtDivdata.Text
		tmp1 = DelSpace(tmp1)
		' A trailing comma is appended so that every item, including the last, ends in a comma;
		' the loop below then counts items by counting commas.
		If tmp1 <> "" And SRight(tmp1, 1) <> "," Then
			tmp1 = tmp1 & ","
		End If
		n = 0
		' Each pass drops everything up to and including the first comma, so the loop runs once
		' per item.
		i = InStr(1, tmp1, ",", CompareMethod.Text)
		Do While i > 0
			n = n + 1
			tmp1 = SRight(tmp1, Len(tmp1) - i)
			i = InStr(1, tmp1, ",", CompareMethod.Text)
		Loop 
		txtProb.Text = ""
		For j = 0 To n - 1
			If j = 0 Then
				txtProb.Text = "1/" & Format(n, "")
			Else
				txtProb.Text = txtProb.Text & ",1/" & Format(n, "")
			End If
		Next j
		Exit Sub
		
L0: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	
	''' <summary>
	''' Main generator. It validates the inputs for the chosen mode and works out the target rows
	''' and columns. After seeding Rnd, it fills either g_grid (when a range is selected) or
	''' resultstr (when not) and then pushes the result to the grid editor or to a new result grid.
	''' Errors raised inside go to L1, which restores the display flags and moves the current cell;
	''' L2 only shows the message.
	''' </summary>
	Private Sub cmdOutput_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOutput.Click
		Dim i, j, k, icol, icols As Integer
		Dim ilow, iup As Double
		Dim jlow, jup As Double
		Dim xmean, xstdev As Double
		Dim xdisc As Double
		Dim oldformat As String
		Dim iformat As Integer
		
		Dim skip1, skip2, skip3 As Integer
		Dim tmp As String
		Dim tmp1 As String
		Dim irow As Integer
		Dim ret As Integer

		Dim selectrow, resrow, bgnrow, endrow As Integer
		Dim selectcol, rescol, bgncol, endcol As Integer

		On Error GoTo L1
		
		g_message = "処理できません。(cmdOutput)"
		
		' Output always depends on the grid editor's page sizes and cells, so nothing runs without
		' it.
		If IsNothing(g_frmGridEdit) Then
			MsgBox("グリッドエディタを開いて実行して下さい。", MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		g_rowcoldisp = 0
		' Validation is by mode, and only empty text is rejected; Val turns any non-numeric text
		' into 0 later.
		If optData2.Checked = True Then
			If txtDStart.Text = "" Or txtDx.Text = "" Then
				g_message = "初期値と増加幅に値を入れて下さい。"
				GoTo L1
			End If
		ElseIf optData3.Checked = True Then 
			If txtDivdata.Text = "" Or txtProb.Text = "" Then
				g_message = "出力値と確率に値を入れて下さい"
				GoTo L1
			End If
		ElseIf rdbDist1.Checked = True Then 
			If txtParam1.Text = "" Then
				g_message = "未使用以外のパラメータに値を入れて下さい。"
				GoTo L1
			End If
			' Distributions with a single parameter label the second box "未使用", so an empty second
			' box is accepted only for them.
			If lblParam2.Text <> "未使用" Then
				If txtParam2.Text = "" Then
					g_message = "すべてのパラメータに値を入れて下さい。"
					GoTo L1
				End If
			End If
		ElseIf rdbDist2.Checked = True Then 
			If txtMean1.Text = "" Or txtStdev1.Text = "" Or txtMean2.Text = "" Or txtStdev2.Text = "" Or txtCorrel.Text = "" Then
				g_message = "設定データはすべて入力して下さい。"
				GoTo L1
			End If
			' A correlation outside [-1, 1] would make the covariance matrix built below
			' impossible.
			If System.Math.Abs(Val(txtCorrel.Text)) > 1 Then
				g_message = "相関係数の値に問題があります。"
				GoTo L1
			End If
		End If

		Dim skip3end As Integer

		' Only the cells at index 0 and at the last index of SelectedCells are read;
		' smaller/larger order their 1-based row and column numbers, so the range is the rectangle
		' spanned by those two cells.
		If chkRange.Checked = True Then
			selectrow = g_frmGridEdit.grdData.SelectedCells.Count - 1
			If selectrow < 0 Then
				g_message = "出力範囲を指定して下さい。"
				GoTo L2
			End If
			
			bgnrow = g_frmGridEdit.grdData.SelectedCells(selectrow).RowIndex + 1
			endrow = g_frmGridEdit.grdData.SelectedCells(0).RowIndex + 1
			
			bgncol = g_frmGridEdit.grdData.SelectedCells(selectrow).ColumnIndex + 1
			endcol = g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex + 1

			skip1 = smaller(bgnrow, endrow)
			skip2 = larger(bgnrow, endrow)
			skip3 = smaller(bgncol, endcol)
			skip3end = larger(bgncol, endcol)
			icol = skip3
			icols = skip3end - skip3 + 1
		Else
			' Without a range, icol = -1 routes output to resultstr, and every row of the current
			' page is filled in one column; skip3 and skip3end stay 0 here.
			If chkRange.Checked = False Then
				icol = -1
				skip1 = 1
				skip2 = g_rownumber(g_currentpage)
				icols = 1
			End If
		End If

		' Rejects a range that is a single cell. With no range selected, skip3 and skip3end are
		' both 0, so only a page with one row is rejected.
		If skip1 = skip2 And skip3 = skip3end Then
			g_message = "出力範囲を指定して下さい。"
			GoTo L1
		End If
		
		' Called before g_grid is changed.
		g_frmGridEdit.set_org()
		
		Dim resultstr(0, 0) As Object
		
		' The two-variable normal always writes two adjacent columns: a 2-column resultstr without
		' a range, or the selected column plus the next one with a range.
		If rdbDist2.Checked = True Then
			If icol = -1 Then
				ReDim resultstr(g_rownumber(g_currentpage) - 1, 1)
				icols = 2
			Else
				' When the first selected column is the page's last column, there is no room for
				' the second output column.
				If icol = g_colnumber(g_currentpage) Then
					g_message = "2列出力しますので、この選択は無効です。列を追加するかグリッド出力へ出力して下さい。"
					GoTo L2
					
				End If
				' OK returns 1, which sets icols = 2 whatever width was selected; Cancel ends
				' without writing anything.
				ret = MsgBox("選択列から2列連続で出力します。", MsgBoxStyle.OkCancel)
				If ret = 1 Then
					icols = 2
				Else
					Exit Sub
				End If
			End If
		Else
			' For all other modes with a range, icols keeps the selected width, and each generator
			' loops over those columns.
			If icol = -1 Then
				ReDim resultstr(g_rownumber(g_currentpage) - 1, 0)
				icols = 1
			End If
		End If
		
		g_rowcoldisp = 0
		g_togmode = 0
		
		' Calling Rnd with a negative argument before Randomize makes the sequence repeatable: the
		' same txtSeed value gives the same data on every run. An empty seed box gives Val = 0.
		Rnd(-1)
		Randomize(Val(txtSeed.Text))
		
		' Builds the display format and a scale from the decimal count. Example: 3 gives oldformat
		' "0.000" and iinc = 1000; 0 leaves "0" and 1.
		iformat = Val(txtFormat.Text)
		oldformat = "0"
		Dim iinc As Integer
		iinc = 1
		
		For i = 1 To iformat
			If i = 1 Then
				oldformat = oldformat & ".0"
				iinc = iinc * 10
			Else
				oldformat = oldformat & "0"
				iinc = iinc * 10
			End If
		Next 
		
		Dim randnum As Double
		' Item values and probabilities for the discrete distribution; each array has 21 slots (0
		' to 20), so a 22nd item raises an index error that ends at L1.
		Dim discnum(20) As Double
		Dim discvalue(20) As Object
		Dim count, count1 As Integer
		Dim a1, a2, torfc, fc, x, dcount, p As Double
		Dim first As Boolean '単項分布
		Dim rand() As Double
		Dim divdata(,) As Double
		Dim cmean(1) As Double
		Dim ccov(1, 1) As Double
		
		' Parses txtDivdata into discvalue and txtProb into discnum by the same trailing-comma
		' scan used in cmdEqual. skip3 is reused here as the comma position.
		If optData3.Checked = True Then
			'	多項分布出力の場合、入力フォーマットは
			'		出力=確率,.....
			'		1,2,3=0.2,0.3,0.5
			tmp = txtDivdata.Text
			tmp = DelSpace(tmp)
			If tmp <> "" And SRight(tmp, 1) <> "," Then
				tmp = tmp & ","
			End If
			count = 0
			skip3 = InStr(1, tmp, ",", CompareMethod.Text)
			Do While skip3 > 0
				discvalue(count) = SLeft(tmp, skip3 - 1)
				count = count + 1
				tmp = SRight(tmp, Len(tmp) - skip3)
				skip3 = InStr(1, tmp, ",", CompareMethod.Text)
			Loop 
			tmp = txtProb.Text
			tmp = DelSpace(tmp)
			If tmp <> "" And SRight(tmp, 1) <> "," Then
				tmp = tmp & ","
			End If
			count1 = 0
			skip3 = InStr(1, tmp, ",", CompareMethod.Text)
			Do While skip3 > 0
				tmp1 = SLeft(tmp, skip3 - 1)
				' irow is reused as the slash position, so a probability may be a fraction.
				' Example: "2/3" becomes Val("2") / Val("3") ≈ 0.6667; "0.2" has no slash and goes
				' through Val directly.
				irow = InStr(1, tmp1, "/", CompareMethod.Text)
				If irow = 0 Then
					discnum(count1) = Val(tmp1)
				Else
					discnum(count1) = Val(SLeft(tmp1, irow - 1)) / Val(SRight(tmp1, Len(tmp1) - irow))
				End If
				count1 = count1 + 1
				tmp = SRight(tmp, Len(tmp) - skip3)
				skip3 = InStr(1, tmp, ",", CompareMethod.Text)
			Loop 
			' Each value needs exactly one probability; "1,2,3" with "0.5,0.5" stops here.
			If count <> count1 Then
				g_message = "分割数が合いません。"
				GoTo L1
			End If
			torfc = 0
			For i = 0 To count - 1
				torfc = torfc + discnum(i)
			Next i
			' The sum only has to fall within 0.95 to 1.05, so rounded entries such as
			' 0.33,0.33,0.33 (sum 0.99) pass.
			If (torfc < 0.95 Or torfc > 1.05) Then
				g_message = "確率の合計が1と違います｡"
				GoTo L1
			End If
		End If

		Dim iLowLoop As Integer

		' With icol = -1 and icols = 1, the column loops run once with k = -1, and that value of k
		' is never used as an index.
		If optData1.Checked = True Then
			For iLowLoop = skip1 To skip2
				For k = icol To (icol + icols - 1)
					If icol = -1 Then
						resultstr(iLowLoop - 1, 0) = txtData.Text
					Else
						g_grid(g_currentpage, iLowLoop, k) = txtData.Text
					End If
				Next k
			Next iLowLoop
		ElseIf optData2.Checked = True Then
			' Arithmetic sequence written down the first column only. Example: start 1, step 0.5,
			' one decimal gives "1.0", "1.5", "2.0" on successive rows.
			fc = Val(txtDStart.Text)
			torfc = Val(txtDx.Text)
			For iLowLoop = skip1 To skip2
				If icol = -1 Then
					resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
				Else
					g_grid(g_currentpage, iLowLoop, icol) = Format(fc, oldformat)
				End If
				fc = fc + torfc
			Next iLowLoop
		ElseIf optData3.Checked = True Then 
			'   多項分布出力の場合、入力フォーマットは
			'		出力=確率,.....
			'	1,2,3=0.2,0.3,0.5
			'   のどれか
			tmp = ""
			' Each cell is drawn independently from the cumulative probabilities. Example: values
			' 1,2,3 with 0.2,0.3,0.5 and Rnd() = 0.45: [0, 0.2) misses, [0.2, 0.5) matches, and
			' "2" is written.
			For iLowLoop = skip1 To skip2

				For k = icol To (icol + icols - 1)
					torfc = 0
					dcount = 0
					randnum = Rnd()
					For i = 0 To count - 1
						torfc = torfc + discnum(i)
						' Intervals are half-open, so a draw equal to a boundary goes to the next
						' item. A draw at or beyond the summed probabilities (possible when the
						' sum is below 1) matches nothing, and tmp keeps its previous value, which
						' is "" before any match.
						If randnum >= dcount And randnum < torfc Then
							tmp = discvalue(i)
						End If
						dcount = torfc
					Next i
					If icol = -1 Then
						resultstr(iLowLoop - 1, 0) = tmp
					Else
						g_grid(g_currentpage, iLowLoop, k) = tmp
					End If
				Next k

			Next iLowLoop
		ElseIf rdbDist1.Checked = True Then 
			' Each branch below fills every cell of the range, or every page row, with one draw
			' from the chosen distribution.
			If cmbSample.Text = "一様分布" Then
				a1 = Val(txtParam1.Text)
				a2 = Val(txtParam2.Text)
				
				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						' Rnd() is in [0, 1), so values lie in [a1, a2).
						fc = a1 + (a2 - a1) * Rnd()
						' Int floors, so this truncates to the chosen decimals rather than
						' rounding. Example with iinc = 1000: 1.23456 becomes 1.234, and -1.23456
						' becomes -1.235.
						fc = Int(iinc * fc) / iinc
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "正規分布" Then 
				' The sum of 12 uniforms minus 6 has mean 0 and variance 1, approximating a
				' standard normal; it is then scaled by the standard deviation in txtParam2 and
				' shifted by the mean in txtParam1.
				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						torfc = 0
						For j = 1 To 12
							torfc = torfc + Rnd()
						Next j
						torfc = torfc - 6
						fc = Val(txtParam2.Text) * torfc + Val(txtParam1.Text)
						fc = Int(iinc * fc) / iinc
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "対数正規分布" Then 
				' The parameters are the mean and standard deviation of the values themselves, not
				' of their logarithm. a2 takes the mean and a1 the standard deviation.
				a2 = Val(txtParam1.Text)
				a1 = Val(txtParam2.Text)
				
				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						torfc = 0
						For j = 1 To 12
							torfc = torfc + Rnd()
						Next j
						torfc = torfc - 6
						' ilow is the median exp(mu) and iup is sigma on the log scale, so fc =
						' exp(mu + sigma·z). Example: mean 100 and sd 40 give ilow ≈ 92.85 and iup
						' ≈ 0.3853.
						ilow = a2 ^ 2 / (a2 ^ 2 + a1 ^ 2) ^ 0.5
						iup = Math.Log((a2 ^ 2 + a1 ^ 2) / (a2 ^ 2)) ^ 0.5
						fc = ilow * Math.Exp(torfc) ^ iup
						fc = Int(iinc * fc) / iinc
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "χ2分布" Then 
				a1 = Val(txtParam1.Text)
				
				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						' This branch and the t, F, gamma, inverse gamma, beta, Poisson and
						' binomial branches skip the Int truncation, so their values are rounded
						' only by Format.
						fc = Mutil.rand_chi2(a1)
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "ｔ分布" Then 
				a1 = Val(txtParam1.Text)
				
				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						fc = Mutil.rand_tdist(a1)
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "Ｆ分布" Then
				a1 = Val(txtParam1.Text)
				a2 = Val(txtParam2.Text)

				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						fc = Mutil.rand_fdist(a1, a2)
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "一様分布" Then 
				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						fc = (Val(txtParam2.Text) - Val(txtParam1.Text)) * Rnd() + Val(txtParam1.Text)
						fc = Int(iinc * fc) / iinc
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "ポアソン分布" Then 
				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						fc = Mutil.rand_poisson(Val(txtParam1.Text))
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "指数分布" Then
				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						fc = Mutil.rand_exp(Val(txtParam1.Text))
						fc = Int(iinc * fc) / iinc
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "ワイブル分布" Then
				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						fc = Mutil.rand_weibull(Val(txtParam1.Text), Val(txtParam2.Text))
						fc = Int(iinc * fc) / iinc
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "ガンマ分布" Then 
				a1 = Val(txtParam1.Text)
				a2 = Val(txtParam2.Text)

				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						fc = Mutil.rand_gamma(a1, a2)
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "逆ガンマ分布" Then
				a1 = Val(txtParam1.Text)
				a2 = Val(txtParam2.Text)

				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						fc = Mutil.rand_igamma(a1, a2)
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "ベータ分布" Then
				a1 = Val(txtParam1.Text)
				a2 = Val(txtParam2.Text)

				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						fc = Mutil.rand_beta(a1, a2)
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			ElseIf cmbSample.Text = "2項分布" Then
				a1 = Val(txtParam1.Text)
				a2 = Val(txtParam2.Text)

				For iLowLoop = skip1 To skip2
					For k = icol To (icol + icols - 1)
						' VB.Int floors the trial count, so 10.7 is used as 10.
						fc = Mutil.rand_binom(VB.Int(a1), a2)
						If icol = -1 Then
							resultstr(iLowLoop - 1, 0) = Format(fc, oldformat)
						Else
							g_grid(g_currentpage, iLowLoop, k) = Format(fc, oldformat)
						End If
					Next k
				Next iLowLoop
			End If
		ElseIf rdbDist2.Checked = True Then 
			' rand carries the two means and ccov the covariance matrix. divdata gets one row per
			' output row and two columns.
			ReDim rand(1)
			ReDim ccov(1, 1)
			ReDim divdata(skip2 - skip1, 1)
			rand(0) = Val(txtMean1.Text)
			rand(1) = Val(txtMean2.Text)
			' Variances are the squared standard deviations, and the covariance is sd1·sd2·r.
			' Example: sd1 = 2, sd2 = 3, r = 0.5 gives ccov = [[4, 3], [3, 9]].
			ccov(0, 0) = Val(txtStdev1.Text) ^ 2
			ccov(1, 1) = Val(txtStdev2.Text) ^ 2
			ccov(0, 1) = (ccov(0, 0)) ^ 0.5 * (ccov(1, 1)) ^ 0.5 * Val(txtCorrel.Text)
			ccov(1, 0) = ccov(0, 1)
			' A return value of 1 is treated as failure and reported with the generic message set
			' at the start.
			ret = Mutil.randn_mvnorm(skip2 - skip1 + 1, 2, rand, ccov, divdata)
			If ret = 1 Then
				GoTo L1
			End If
			' divdata rows are zero-based from the start of the range (iLowLoop - skip1), while
			' resultstr rows are zero-based from page row 1 (iLowLoop - 1).
			For iLowLoop = skip1 To skip2
				For j = 0 To 1
					fc = divdata(iLowLoop - skip1, j)
					fc = Int(iinc * fc) / iinc
					If icol = -1 Then
						resultstr(iLowLoop - 1, j) = Format(fc, oldformat)
					Else
						g_grid(g_currentpage, iLowLoop, icol + j) = Format(fc, oldformat)
					End If
				Next j
			Next iLowLoop
		End If
		
		'    ステレオ出力
		If icol = -1 Then
			' Builds the result-grid table with one extra row and column. Row 0 holds headers,
			' column 0 holds the page's column-0 entries as row labels, and resultstr fills
			' columns 1 onward.
			g_resgridrow = g_rownumber(g_currentpage)
			g_resgridcol = icols
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			For irow = 0 To g_resgridrow - 1
				g_resgriddata(irow + 1, 0) = g_grid(g_currentpage, irow + 1, 0)
			Next irow
			g_resgriddata(0, 1) = ""
			For j = 0 To (icols - 1)
				For irow = 0 To g_resgridrow - 1
					g_resgriddata(irow + 1, j + 1) = resultstr(irow, j)
				Next irow
			Next j
			g_resgridcaption = "データ生成"
			' Any previous result grid is disposed, so g_frmResultGrid refers to one window at a
			' time; the caption is set before the new form is created.
			If Not IsNothing(g_frmResultGrid) Then
				g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, oldformat)
		Else
			' Writes the affected g_grid columns back into grdData for every page row, not only
			' the selected ones. grdData is indexed (column, row), both zero-based, hence the -1
			' offsets. The two flags are held at 0 while cells are written and set back to 1
			' afterwards.
			g_rowcoldisp = 0
			g_togmode = 0
			For irow = 1 To g_rownumber(g_currentpage)
				For j = 0 To (icols - 1)
					g_frmGridEdit.grdData(icol + j - 1, irow - 1).Value = g_grid(g_currentpage, irow, icol + j)
				Next j
			Next irow
			g_rowcoldisp = 1
			g_togmode = 1
		End If
		
		Exit Sub
		
L1: 
		' Any raised error, as well as every validation jump to L1, arrives here and restores both
		' flags to 1 before the message is shown.
		g_rowcoldisp = 1
		g_togmode = 1
		' icol is clamped to the last column before the current cell is moved there; without an
		' output range (icol -1 or not yet set) there is no cell to move to.
		If icol > g_colnumber(g_currentpage) Then
			icol = g_colnumber(g_currentpage)
		End If
		If icol >= 1 And skip1 >= 1 Then g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData(icol - 1, skip1 - 1)
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub
		
L2: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Places the form at the top-right of the MDI parent with a 25-pixel margin, fills the
	''' distribution list, and makes Enter trigger cmdOutput.
	''' </summary>
	Private Sub frmDataOutput_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Top = 0
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
		
		cmbSample.Items.Clear()
		cmbSample.Items.Add("一様分布")
		cmbSample.Items.Add("正規分布")
		cmbSample.Items.Add("対数正規分布")
		cmbSample.Items.Add("χ2分布")
		cmbSample.Items.Add("Ｆ分布")
		cmbSample.Items.Add("ｔ分布")
		cmbSample.Items.Add("ガンマ分布")
		cmbSample.Items.Add("逆ガンマ分布")
		cmbSample.Items.Add("ベータ分布")
		cmbSample.Items.Add("ワイブル分布")
		cmbSample.Items.Add("指数分布")
		cmbSample.Items.Add("ポアソン分布")
		cmbSample.Items.Add("2項分布")
		
		' Setting Text to an item that is in the list may raise SelectedIndexChanged, which fills
		' the parameter boxes; txtFormat is then set to 0.
		cmbSample.Text = "一様分布"
		txtFormat.Text = "0"
		
		cmdOutput.NotifyDefault(True)
		Me.AcceptButton = cmdOutput
	End Sub
	
	''' <summary>
	''' Presets the density template, parameter labels, default parameters and the disc flag for the
	''' chosen distribution. The templates use the placeholder names that change_distparam replaces
	''' later.
	''' </summary>
	Private Sub cmbSample_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSample.SelectedIndexChanged
		If cmbSample.Text = "一様分布" Then
			txtDist.Text = "1/(b-a)"
			lblParam1.Text = "最小"
			lblParam2.Text = "最大"
			txtParam1.Text = "0"
			txtParam2.Text = "1"
			disc = 0
		ElseIf cmbSample.Text = "正規分布" Then 
			txtDist.Text = "1/(2*pi*s^2)^0.5*exp(-(x-m)^2/(2*s^2))"
			lblParam1.Text = "平均"
			lblParam2.Text = "標準偏差"
			txtParam1.Text = "0"
			txtParam2.Text = "1"
			disc = 0
		ElseIf cmbSample.Text = "対数正規分布" Then 
			txtDist.Text = "1/(2*pi*s^2)^0.5/x*exp(-(log(x)-m)^2/(2*s^2))"
			lblParam1.Text = "平均"
			lblParam2.Text = "標準偏差"
			txtParam1.Text = "100"
			txtParam2.Text = "40"
			disc = 0
		ElseIf cmbSample.Text = "χ2分布" Then 
			txtDist.Text = "x^(n/2-1)*exp(-x/2)/2^(n/2)/gamma(n/2)+def(x)"
			lblParam1.Text = "自由度"
			' "未使用" is the label that validation in cmdOutput and cmdCLimit checks to allow an
			' empty second parameter.
			lblParam2.Text = "未使用"
			txtParam1.Text = "4"
			txtParam2.Text = ""
			disc = 0
		ElseIf cmbSample.Text = "Ｆ分布" Then 
			txtDist.Text = "1/beta(n1/2,n2/2)*(n1/n2)^(n1/2)*x^(n1/2-1)/(1+x*n1/n2)^((n1+n2)/2)+def(x)"
			lblParam1.Text = "自由度1"
			lblParam2.Text = "自由度2"
			txtParam1.Text = "3"
			txtParam2.Text = "4"
			disc = 0
		ElseIf cmbSample.Text = "ｔ分布" Then 
			txtDist.Text = "gamma((n+1)/2)/(pi*n)^0.5/gamma(n/2)/(1+x^2/n)^((n+1)/2)"
			lblParam1.Text = "自由度"
			lblParam2.Text = "未使用"
			txtParam1.Text = "3"
			txtParam2.Text = ""
			disc = 0
		ElseIf cmbSample.Text = "ガンマ分布" Then
			txtDist.Text = "b^(-a)*x^(a-1)*exp(-x/b)/gamma(a)+def(x)"
			lblParam1.Text = "a"
			lblParam2.Text = "b"
			txtParam1.Text = "5"
			txtParam2.Text = "2"
			disc = 0
		ElseIf cmbSample.Text = "逆ガンマ分布" Then
			txtDist.Text = "b^a*x^(-a-1)*exp(-b/x)/gamma(a)+def(x)"
			lblParam1.Text = "a"
			lblParam2.Text = "b"
			txtParam1.Text = "5"
			txtParam2.Text = "2"
			disc = 0
		ElseIf cmbSample.Text = "ベータ分布" Then
			txtDist.Text = "x^(a-1)*(1-x)^(b-1)/beta(a,b)+def(x)+def(1-x)"
			lblParam1.Text = "a"
			lblParam2.Text = "b"
			txtParam1.Text = "2.5"
			txtParam2.Text = "1.5"
			disc = 0
		ElseIf cmbSample.Text = "ワイブル分布" Then
			txtDist.Text = "a/b*(x/b)^(a-1)*exp(-(x/b)^a)+def(x)"
			lblParam1.Text = "a"
			lblParam2.Text = "b"
			txtParam1.Text = "2"
			txtParam2.Text = "1"
			disc = 0
		ElseIf cmbSample.Text = "指数分布" Then
			txtDist.Text = "λ*exp(-λ*x)+def(x)"
			lblParam1.Text = "λ"
			lblParam2.Text = "未使用"
			txtParam1.Text = "4"
			txtParam2.Text = ""
			disc = 0
		ElseIf cmbSample.Text = "ポアソン分布" Then
			txtDist.Text = "exp(-λ)*λ^x/fact(x)"
			lblParam1.Text = "λ"
			lblParam2.Text = "未使用"
			txtParam1.Text = "4"
			txtParam2.Text = ""
			disc = 1
		ElseIf cmbSample.Text = "2項分布" Then
			txtDist.Text = "fact(n)/fact(x)/fact(n-x)*p^x*(1-p)^(n-x)"
			lblParam1.Text = "n"
			lblParam2.Text = "p"
			txtParam1.Text = "10"
			txtParam2.Text = "0.3"
			disc = 1
		End If
		' Continuous distributions default to 3 decimals and the discrete ones (Poisson, binomial)
		' to whole numbers.
		If disc = 0 Then
			txtFormat.Text = "3" 'Format
		Else
			txtFormat.Text = "0" ' Format
		End If

	End Sub

	''' <summary>
	''' Fixed values, sequences and the discrete list default to 0 decimals; the distribution modes
	''' below default to 3. The user can still change txtFormat afterwards.
	''' </summary>
	Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
		If optData1.Checked = True Then
			txtFormat.Text = "0" 'Format
		End If
	End Sub

	Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
		If optData2.Checked = True Then
			txtFormat.Text = "0" ' Format
		End If
	End Sub

	Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged
		If optData3.Checked = True Then
			txtFormat.Text = "0" ' Format
		End If
	End Sub

	Private Sub rdbDist1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDist1.CheckedChanged
		If rdbDist1.Checked = True Then
			txtFormat.Text = "3" ' Format
		End If
	End Sub

	Private Sub rdbDist2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDist2.CheckedChanged
		If rdbDist2.Checked = True Then
			txtFormat.Text = "3" ' Format
		End If
	End Sub

	''' <summary>
	''' Returns the density formula with the current parameters substituted into txtDist's template,
	''' or "Error" when the parameters leave nothing to plot. As side effects it sets disc, the
	''' theoretical moments and the plotting range, which cmdStat and cmdDensity read after calling
	''' it. Substitution is by plain text replacement through change_string, so longer names that
	''' contain a placeholder letter are swapped out first and put back afterwards.
	''' </summary>
	Private Function change_distparam() As String
		Dim ggg As String
		Dim msample As Double
		Dim sdev As Double
		Dim skew0 As Double
		Dim kurt0 As Double

		ggg = txtDist.Text
		' "theta" is hidden as "@9" during substitution because it contains letters such as "a"
		' that are also parameter names; it is restored at the end of the one-variable branch.
		ggg = change_string(ggg, "theta", "@9")
		If rdbDist1.Checked = True Then
			dmode = 1
			If cmbSample.Text = "一様分布" Then
				disc = 0
				ggg = change_string(ggg, "a", "(" & txtParam1.Text & ")")
				ggg = change_string(ggg, "b", "(" & txtParam2.Text & ")")
				skew0 = Val(txtParam1.Text)
				kurt0 = Val(txtParam2.Text)
				' Example for a = 0, b = 1: mean 0.5, variance 1/12 ≈ 0.0833, range 0 to 1.
				distmean = (kurt0 + skew0) / 2
				distvar = (kurt0 - skew0) ^ 2 / 12
				minx = skew0
				maxx = kurt0
			ElseIf cmbSample.Text = "正規分布" Then
				disc = 0
				ggg = change_string(ggg, "m", "(" & txtParam1.Text & ")")
				ggg = change_string(ggg, "s", "(" & txtParam2.Text & ")")
				skew0 = Val(txtParam1.Text)
				kurt0 = Val(txtParam2.Text)
				distmean = skew0
				distvar = kurt0 ^ 2
				' The range spans three standard deviations around the mean. Example: mean 0, sd 1
				' gives -3 to 3 before scaling.
				minx = skew0 - 3 * distvar ^ 0.5
				maxx = skew0 + 3 * distvar ^ 0.5
			ElseIf cmbSample.Text = "対数正規分布" Then
				disc = 0
				skew0 = Val(txtParam1.Text)
				kurt0 = Val(txtParam2.Text)
				' Converts the mean and sd of the values into log-scale parameters for the
				' template, to 4 decimals. Example: mean 100, sd 40 give m = Log(92.85) ≈ 4.5310
				' and s ≈ 0.3853.
				msample = skew0 ^ 2 / (skew0 ^ 2 + kurt0 ^ 2) ^ 0.5
				sdev = Math.Log((skew0 ^ 2 + kurt0 ^ 2) / (skew0 ^ 2)) ^ 0.5
				ggg = change_string(ggg, "m", "(" & Format(Math.Log(msample), "0.0000") & ")")
				ggg = change_string(ggg, "s", "(" & Format(sdev, "0.0000") & ")")
				distmean = skew0
				distvar = kurt0 ^ 2
				' Values are positive, so the lower bound is clamped to 0 when mean minus three sd
				' would go below zero.
				If distmean - 3 * distvar ^ 0.5 < 0 Then
					minx = 0
				Else
					minx = skew0 - 3 * distvar ^ 0.5
				End If
				maxx = skew0 + 3 * distvar ^ 0.5
			ElseIf cmbSample.Text = "χ2分布" Then
				disc = 0
				ggg = change_string(ggg, "n", "(" & txtParam1.Text & ")")
				skew0 = Val(txtParam1.Text)
				distmean = skew0
				distvar = 2 * skew0
				minx = 0
				maxx = skew0 + 3 * distvar ^ 0.5
			ElseIf cmbSample.Text = "Ｆ分布" Then
				disc = 0
				ggg = change_string(ggg, "n1", "(" & txtParam1.Text & ")")
				ggg = change_string(ggg, "n2", "(" & txtParam2.Text & ")")
				' skew0 holds n2, on which the mean, the variance and the plot range rest; kurt0
				' holds n1.
				skew0 = Val(txtParam2.Text)
				kurt0 = Val(txtParam1.Text)
				' The mean exists only for n2 > 2 and the variance only for n2 > 4. Example: n1 =
				' 3, n2 = 10 gives mean 1.25 and variance 2200 / 1152 ≈ 1.910; n2 = 4 gives mean 2
				' and a range of 0 to 6.
				If skew0 <= 2 Or kurt0 <= 0 Then
					distmean = -9.99999999E+99
					distvar = -9.99999999E+99
				ElseIf skew0 > 2 And skew0 <= 4 Then
					distmean = skew0 / (skew0 - 2)
					distvar = -9.99999999E+99
				Else
					distmean = skew0 / (skew0 - 2)
					distvar = 2 * skew0 ^ 2 * (kurt0 + skew0 - 2) / (kurt0 * (skew0 - 2) ^ 2 * (skew0 - 4))
				End If
				' When a moment is missing, the range falls back to a fixed 0 to 5, or to three
				' times the mean.
				If skew0 <= 2 Then
					minx = 0
					maxx = 5
				ElseIf skew0 <= 4 Then
					minx = 0
					maxx = 3 * distmean
				Else
					minx = 0
					maxx = distmean + 3 * distvar ^ 0.5
				End If
			ElseIf cmbSample.Text = "ｔ分布" Then
				disc = 0
				ggg = change_string(ggg, "n", "(" & txtParam1.Text & ")")
				skew0 = Val(txtParam1.Text)
				distmean = 0
				' The variance n/(n-2) exists only for more than 2 degrees of freedom; the range
				' is fixed at -4 to 4 whatever n is.
				If skew0 > 2 Then
					distvar = skew0 / (skew0 - 2)
				Else
					distvar = -9.99999999E+99
				End If
				If skew0 <= 0 Then
					change_distparam = "Error" ' グラフ表示する自由度を持たない
					Exit Function
				End If
				minx = -4
				maxx = 4
			ElseIf cmbSample.Text = "ガンマ分布" Then
				disc = 0
				' "gamma" is hidden as "@1" so that substituting "a" does not change the function
				' name, then restored.
				ggg = change_string(ggg, "gamma", "@1")
				ggg = change_string(ggg, "a", "(" & txtParam1.Text & ")")
				ggg = change_string(ggg, "b", "(" & txtParam2.Text & ")")
				ggg = change_string(ggg, "@1", "gamma")
				skew0 = Val(txtParam1.Text)
				kurt0 = Val(txtParam2.Text)
				' Example: a = 5, b = 2 gives mean 10, variance 20 and an upper bound of about
				' 23.4.
				If skew0 <= 0 Or kurt0 <= 0 Then
					distmean = -9.99999999E+99
					distvar = -9.99999999E+99
				Else
					distmean = skew0 * kurt0
					distvar = skew0 * kurt0 ^ 2
				End If
				If skew0 <= 0 Or kurt0 = 0 Then
					change_distparam = "Error" ' グラフ表示する自由度を持たない
					Exit Function
				End If
				minx = 0
				maxx = distmean + 3 * distvar ^ 0.5
			ElseIf cmbSample.Text = "逆ガンマ分布" Then
				disc = 0
				ggg = change_string(ggg, "gamma", "@1")
				ggg = change_string(ggg, "a", "(" & txtParam1.Text & ")")
				ggg = change_string(ggg, "b", "(" & txtParam2.Text & ")")
				ggg = change_string(ggg, "@1", "gamma")
				skew0 = Val(txtParam1.Text)
				kurt0 = Val(txtParam2.Text)
				' The mean needs a > 1 and the variance needs a > 2. With a ≤ 2, the range falls
				' back to a fixed 0 to 10.
				If skew0 <= 1 Or kurt0 <= 0 Then
					distmean = -9.99999999E+99
					distvar = -9.99999999E+99
				ElseIf skew0 > 1 And skew0 <= 2 Then
					distmean = kurt0 / (skew0 - 1)
					distvar = -9.99999999E+99
				Else
					distmean = kurt0 / (skew0 - 1)
					distvar = kurt0 ^ 2 / ((skew0 - 1) ^ 2 * (skew0 - 2))
				End If
				If skew0 <= 0 Or kurt0 <= 0 Then
					change_distparam = "Error" ' グラフ表示する自由度を持たない
					Exit Function
				End If
				If skew0 <= 2 Then
					minx = 0
					maxx = 10
				Else
					minx = 0
					maxx = distmean + 3 * distvar ^ 0.5
				End If
			ElseIf cmbSample.Text = "ベータ分布" Then
				disc = 0
				ggg = change_string(ggg, "beta", "@1")
				ggg = change_string(ggg, "a", "(" & txtParam1.Text & ")")
				ggg = change_string(ggg, "b", "(" & txtParam2.Text & ")")
				ggg = change_string(ggg, "@1", "beta")
				skew0 = Val(txtParam1.Text)
				kurt0 = Val(txtParam2.Text)
				If skew0 <= 0 Or kurt0 <= 0 Then
					distmean = -9.99999999E+99
					distvar = -9.99999999E+99
				Else
					' Example: a = 2.5, b = 1.5 gives mean 0.625 and variance 3.75 / 80 ≈ 0.0469;
					' the range is always 0 to 1.
					distmean = skew0 / (skew0 + kurt0)
					distvar = skew0 * kurt0 / ((skew0 + kurt0) ^ 2 * (skew0 + kurt0 + 1))
				End If
				If skew0 = 0 Or kurt0 <= 0 Then
					change_distparam = "Error" ' グラフ表示する自由度を持たない
					Exit Function
				End If
				minx = 0
				maxx = 1
			ElseIf cmbSample.Text = "ワイブル分布" Then
				disc = 0
				ggg = change_string(ggg, "a", "(" & txtParam1.Text & ")")
				ggg = change_string(ggg, "b", "(" & txtParam2.Text & ")")
				skew0 = Val(txtParam1.Text)
				kurt0 = Val(txtParam2.Text)
				If skew0 <= 0 Or kurt0 <= 0 Then
					distmean = -9.99999999E+99
					distvar = -9.99999999E+99
				Else
					' Both moments come from Mutil.gamma2 at (a+1)/a and (a+2)/a, scaled by b and
					' b².
					distmean = kurt0 * Mutil.gamma2((skew0 + 1) / skew0)
					distvar = kurt0 ^ 2 * (Mutil.gamma2((skew0 + 2) / skew0) - Mutil.gamma2((skew0 + 1) / skew0) ^ 2)
				End If
				If skew0 <= 0 Or kurt0 <= 0 Then
					change_distparam = "Error" ' グラフ表示する自由度を持たない
					Exit Function
				End If
				minx = 0
				maxx = distmean + 3 * distvar ^ 0.5
			ElseIf cmbSample.Text = "指数分布" Then
				disc = 0
				' txtDist is reset to the exponential template here; ggg was already copied from
				' it above.
				txtDist.Text = "λ*exp(-λ*x)+def(x)"
				ggg = change_string(ggg, "λ", "(" & txtParam1.Text & ")")
				skew0 = Val(txtParam1.Text)
				If skew0 <= 0 Then
					distmean = -9.99999999E+99
					distvar = -9.99999999E+99
				Else
					' Example: λ = 4 gives mean 0.25, variance 0.0625 and a range of 0 to 1.0.
					distmean = 1 / skew0
					distvar = 1 / skew0 ^ 2
				End If
				If skew0 <= 0 Then
					change_distparam = "Error" ' グラフ表示する自由度を持たない
					Exit Function
				End If
				minx = 0
				maxx = distmean + 3 * distvar ^ 0.5
			ElseIf cmbSample.Text = "ポアソン分布" Then
				disc = 1
				ggg = change_string(ggg, "λ", "(" & txtParam1.Text & ")")
				skew0 = Val(txtParam1.Text)
				If skew0 <= 0 Then
					distmean = -9.99999999E+99
					distvar = -9.99999999E+99
				Else
					distmean = skew0
					distvar = skew0
				End If
				' A non-positive λ leaves the sentinel, and the method returns "Error". Example: λ
				' = 4 gives mean 4, variance 4 and an upper bound of 10.
				If distmean <> -9.99999999E+99 And distvar > -9.99999999E+99 Then
					minx = 0
					maxx = distmean + 3 * distvar ^ 0.5
				Else
					change_distparam = "Error" ' グラフ表示する自由度を持たない
					Exit Function
				End If
			ElseIf cmbSample.Text = "2項分布" Then
				disc = 1
				ggg = change_string(ggg, "n", "(" & txtParam1.Text & ")")
				ggg = change_string(ggg, "p", "(" & txtParam2.Text & ")")
				skew0 = Val(txtParam1.Text)
				kurt0 = Val(txtParam2.Text)
				If skew0 >= 0 And (kurt0 >= 0 Or kurt0 = 1) Then
					distmean = skew0 * kurt0
					distvar = skew0 * kurt0 * (1 - kurt0)
				Else
					distmean = -9.99999999E+99
					distvar = -9.99999999E+99
				End If
				' Example: n = 10, p = 0.3 gives mean 3, variance 2.1 and an upper bound of about
				' 7.35.
				If distmean <> -9.99999999E+99 And distvar > -9.99999999E+99 Then
					minx = 0
					maxx = distmean + 3 * distvar ^ 0.5
				Else
					change_distparam = "Error" ' グラフ表示する自由度を持たない
					Exit Function
				End If
			End If
			' Stat.stat_scale is given the rough range and leaves adjusted bounds and a step in
			' its gs_ fields; those replace minx and maxx and set mesx.
			ggg = change_string(ggg, "@9", "theta")
			Stat.stat_scale(minx, maxx)
			minx = Stat.gs_init
			maxx = Stat.gs_end
			mesx = Stat.gs_div
		ElseIf rdbDist2.Checked = True Then
			disc = 0
			dmode = 2
			' The template is the standard two-variable normal density; m1 and s1 are substituted
			' before m2 and s2, and r last.
			ggg = "1/(2*pi*s1*s2*(1-r^2)^0.5)*exp(-1/(2*(1-r^2))*((x-m1)^2/s1^2-2*r*(x-m1)*(y-m2)/(s1*s2)+(y-m2)^2/s2^2))"
			ggg = change_string(ggg, "m1", "(" & txtMean1.Text & ")")
			ggg = change_string(ggg, "s1", "(" & txtStdev1.Text & ")")
			ggg = change_string(ggg, "m2", "(" & txtMean2.Text & ")")
			ggg = change_string(ggg, "s2", "(" & txtStdev2.Text & ")")
			ggg = change_string(ggg, "r", "(" & txtCorrel.Text & ")")
			Dim skew02 As Double
			Dim kurt02 As Double
			Dim corrl2 As Double
			skew0 = Val(txtMean1.Text)
			skew02 = Val(txtMean2.Text)
			kurt0 = Val(txtStdev1.Text)
			kurt02 = Val(txtStdev2.Text)
			corrl2 = Val(txtCorrel.Text)
			distmean1 = skew0
			distmean2 = skew02
			' The variances are the squared standard deviations, and each axis range is mean ± 3
			' sd before scaling.
			distvar1 = kurt0 ^ 2
			distvar2 = kurt02 ^ 2
			distcorrel = corrl2
			If distmean <> -9.99999999E+99 And distvar > -9.99999999E+99 Then
				minx1 = distmean1 - 3 * distvar1 ^ 0.5
				maxx1 = distmean1 + 3 * distvar1 ^ 0.5
				minx2 = distmean2 - 3 * distvar2 ^ 0.5
				maxx2 = distmean2 + 3 * distvar2 ^ 0.5
			Else
				change_distparam = "Error" ' グラフ表示する自由度を持たない
				Exit Function
			End If
			' Each axis is scaled separately, and the division counts from gs_ndiv go to the 3D
			' plot.
			Stat.stat_scale(minx1, maxx1)
			minx1 = Stat.gs_init
			maxx1 = Stat.gs_end
			ndiv1 = Stat.gs_ndiv
			Stat.stat_scale(minx2, maxx2)
			minx2 = Stat.gs_init
			maxx2 = Stat.gs_end
			ndiv2 = Stat.gs_ndiv
		End If
		change_distparam = ggg
	End Function
	''' <summary>
	''' Clearing the global reference lets other code see that the form is closed.
	''' </summary>
	Private Sub frmDataOutput_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		g_frmDataOutput = Nothing
	End Sub

	''' <summary>
	''' A click on the form's background gives the form focus.
	''' </summary>
	Private Sub frmDataOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub

	''' <summary>
	''' Fills each target cell with the mean of ntimes draws from the chosen one-variable
	''' distribution, so the column shows how sample means spread. ntimes comes from txtCLimit.
	''' Targets, seeding, formatting and output follow cmdOutput, but only one column is allowed and
	''' skip3z plays the role of icol.
	''' </summary>
	Private Sub cmdCLimit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCLimit.Click
		Dim i, j, k, illow, ilup, icho As Integer
		Dim skip1, skip2, skip3, skip3z, skip3end, skip4, skip5 As Integer
		Dim ilow, iup As Double
		Dim jlow, jup As Double
		Dim xmean, xstdev As Double
		Dim xdisc As Double
		Dim oldformat As String
		Dim iformat As Integer

		Dim bgnrow, endrow, bgncol, endcol As Integer
		Dim selectrow, selectcol As Integer

		Dim tmp As String
		Dim irows As Integer
		Dim icols As Integer
		Dim ret As Integer
		Dim iinc As Integer
		Dim randnum As Double
		Dim count As Integer
		Dim a1, a2, torfc, fc, x, fmean As Double
		Dim first As Boolean '単項分布
		Dim rand() As Double
		Dim divdata() As Double
		Dim ntimes As Integer
		Dim resultstr(0, 0) As Object
		Dim cmean(1) As Double
		Dim ccov(1, 1) As Double

		On Error GoTo L1
		g_message = "処理できません。(cmdCLimit)"
		If IsNothing(g_frmGridEdit) Then
			MsgBox("グリッドエディタを開いて実行して下さい。", MsgBoxStyle.Exclamation)
			Exit Sub
		End If

		g_rowcoldisp = 0
		If rdbDist1.Checked = True Then
			If txtParam1.Text = "" Then
				g_message = "未使用以外のパラメータに値を入れて下さい。"
				GoTo L1
			End If
			If lblParam2.Text <> "未使用" Then
				If txtParam2.Text = "" Then
					g_message = "すべてのパラメータに値を入れて下さい。"
					GoTo L1
				End If
			End If
		Else
			' The repeated-draw means are offered only for the one-variable distributions, and L2
			' reports this without touching the display flags.
			g_message = "使えるのは1変数分布だけです。"
			GoTo L2
		End If

		If chkRange.Checked = True Then
			selectrow = g_frmGridEdit.grdData.SelectedCells.Count - 1
			If selectrow < 0 Then
				g_message = "出力範囲を指定して下さい。"
				GoTo L2
			End If

			bgnrow = g_frmGridEdit.grdData.SelectedCells(selectrow).RowIndex + 1
			endrow = g_frmGridEdit.grdData.SelectedCells(0).RowIndex + 1

			bgncol = g_frmGridEdit.grdData.SelectedCells(selectrow).ColumnIndex + 1
			endcol = g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex + 1

			skip1 = smaller(bgnrow, endrow)
			skip2 = larger(bgnrow, endrow)
			skip3 = smaller(bgncol, endcol)
			skip3end = larger(bgncol, endcol)
			skip3z = skip3
			' A selection wider than one column is refused rather than filled column by column.
			If skip3 <> skip3end Then
				g_message = "２列以上の選択はできません。"
				GoTo L1
			End If
			icols = 1
			ntimes = Val(txtCLimit.Text)
		Else
			If chkRange.Checked = False Then
				skip3z = -1
				skip1 = 1
				skip2 = g_rownumber(g_currentpage)
				icols = 1
				ntimes = Val(txtCLimit.Text)
			End If
		End If

		' Only the rows are checked: a range of one row is refused, and the columns were already
		' checked above.
		If skip1 = skip2 Then
			g_message = "出力範囲を指定して下さい。"
			GoTo L1
		End If

		g_frmGridEdit.set_org()

		ReDim resultstr(0, 0)

		' Without a range, the means go into a one-column resultstr sized to the page, and the
		' result grid is shown.
		If skip3z = -1 Then
			ReDim resultstr(g_rownumber(g_currentpage) - 1, 0)
			icols = 1
		End If

		g_rowcoldisp = 0
		g_togmode = 0
		' Same repeatable seeding as in cmdOutput: the same seed and ntimes give the same means.
		Rnd(-1)
		Randomize(Val(txtSeed.Text))

		iformat = Val(txtFormat.Text)
		oldformat = "0"
		iinc = 1

		For i = 1 To iformat
			If i = 1 Then
				oldformat = oldformat & ".0"
				iinc = iinc * 10
			Else
				oldformat = oldformat & "0"
				iinc = iinc * 10
			End If
		Next

		If cmbSample.Text = "一様分布" Then
			a1 = Val(txtParam1.Text)
			a2 = Val(txtParam2.Text)

			' Example: uniform 0 to 1, 3 decimals and ntimes = 12. Each cell is the average of 12
			' truncated draws, centred near 0.5 with a much smaller spread than a single draw.
			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = a1 + (a2 - a1) * Rnd()
					fc = VB.Int(iinc * fc) / iinc
					fmean = fmean + fc
				Next skip5
				' Each branch averages its draws the same way, so changing one generator means
				' changing the matching branch in cmdOutput too.
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "正規分布" Then
			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					torfc = 0
					For j = 1 To 12
						torfc = torfc + Rnd()
					Next j
					torfc = torfc - 6
					fc = Val(txtParam2.Text) * torfc + Val(txtParam1.Text)
					fc = VB.Int(iinc * fc) / iinc
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "対数正規分布" Then
			a2 = Val(txtParam1.Text)
			a1 = Val(txtParam2.Text)

			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					torfc = 0
					For j = 1 To 12
						torfc = torfc + Rnd()
					Next j
					torfc = torfc - 6
					ilow = a2 ^ 2 / (a2 ^ 2 + a1 ^ 2) ^ 0.5
					iup = Math.Log((a2 ^ 2 + a1 ^ 2) / (a2 ^ 2)) ^ 0.5
					fc = ilow * Math.Exp(torfc) ^ iup
					fc = VB.Int(iinc * fc) / iinc
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "χ2分布" Then
			a1 = Val(txtParam1.Text)

			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = Mutil.rand_chi2(a1)
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "ｔ分布" Then
			a1 = Val(txtParam1.Text)

			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = Mutil.rand_tdist(a1)
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "Ｆ分布" Then
			a1 = Val(txtParam1.Text)
			a2 = Val(txtParam2.Text)

			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = Mutil.rand_fdist(a1, a2)
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "一様分布" Then
			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = (Val(txtParam2.Text) - Val(txtParam1.Text)) * Rnd() + Val(txtParam1.Text)
					fc = VB.Int(iinc * fc) / iinc
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "ポアソン分布" Then
			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = Mutil.rand_poisson(Val(txtParam1.Text))
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "指数分布" Then
			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = Mutil.rand_exp(Val(txtParam1.Text))
					fc = VB.Int(iinc * fc) / iinc
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "ワイブル分布" Then
			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = Mutil.rand_weibull(Val(txtParam1.Text), Val(txtParam2.Text))
					fc = VB.Int(iinc * fc) / iinc
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "ガンマ分布" Then
			a1 = Val(txtParam1.Text)
			a2 = Val(txtParam2.Text)

			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = Mutil.rand_gamma(a1, a2)
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "逆ガンマ分布" Then
			a1 = Val(txtParam1.Text)
			a2 = Val(txtParam2.Text)

			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = Mutil.rand_igamma(a1, a2)
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "ベータ分布" Then
			a1 = Val(txtParam1.Text)
			a2 = Val(txtParam2.Text)

			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = Mutil.rand_beta(a1, a2)
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		ElseIf cmbSample.Text = "2項分布" Then
			a1 = Val(txtParam1.Text)
			a2 = Val(txtParam2.Text)

			For skip4 = skip1 To skip2
				fmean = 0
				For skip5 = 0 To ntimes - 1
					fc = Mutil.rand_binom(VB.Int(a1), a2)
					fmean = fmean + fc
				Next skip5
				fmean = fmean / ntimes
				If skip3z = -1 Then
					resultstr(skip4 - 1, 0) = Format(fmean, oldformat)
				Else
					g_grid(g_currentpage, skip4, skip3z) = Format(fmean, oldformat)
				End If
			Next skip4
		End If

		'ステレオ出力
		If skip3z = -1 Then
			' Same table layout as cmdOutput: headers in row 0, page labels in column 0, and the
			' means in column 1.
			g_resgridrow = g_rownumber(g_currentpage)
			g_resgridcol = icols
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			For i = 0 To g_resgridrow - 1
				g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
			Next i
			g_resgriddata(0, 1) = ""
			For j = 0 To (icols - 1)
				For i = 0 To g_resgridrow - 1
					g_resgriddata(i + 1, j + 1) = resultstr(i, j)
				Next i
			Next j
			g_resgridcaption = "データ生成"
			If Not IsNothing(g_frmResultGrid) Then
				g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			Call g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, oldformat)
		Else
			' Copies the selected column of g_grid back into grdData for every page row, with the
			' flags held at 0 during the writes.
			g_rowcoldisp = 0
			g_togmode = 0
			For i = 1 To g_rownumber(g_currentpage)
				For j = 0 To (icols - 1)
					g_frmGridEdit.grdData(skip3z + j - 1, i - 1).Value = g_grid(g_currentpage, i, skip3z + j)
				Next j
			Next i
			g_rowcoldisp = 1
			g_togmode = 1
		End If

		Exit Sub

L1:
		g_rowcoldisp = 1
		g_togmode = 1
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub

L2:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	''' <summary>
	''' Shows the theoretical moments of the chosen distribution in a new result grid: three rows
	''' for one variable, seven for two.
	''' </summary>
	Private Sub cmdStat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStat.Click
		Dim ggg As String

		On Error GoTo L1
		g_message = "統計量の計算に問題があります。"

		' The call is made for its side effects on distmean, distvar and the two-variable fields.
		' The returned string is not used, so an "Error" return shows whatever those fields
		' already hold.
		ggg = change_distparam()
		' The standard deviation is the square root of the stored variance. An undefined variance
		' keeps the -9.99999999E+99 sentinel, and the standard deviation row then holds the square
		' root of that value.
		If rdbDist1.Checked = True Then
			g_resgridrow = 3
			g_resgridcol = 1
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)

			g_resgriddata(0, 1) = "理論値"
			g_resgriddata(1, 0) = "平均"
			g_resgriddata(2, 0) = "分散"
			g_resgriddata(3, 0) = "標準偏差"
			g_resgriddata(1, 1) = distmean
			g_resgriddata(2, 1) = distvar
			g_resgriddata(3, 1) = distvar ^ 0.5
		ElseIf rdbDist2.Checked = True Then
			g_resgridrow = 7
			g_resgridcol = 1
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)

			g_resgriddata(0, 1) = "理論値"
			g_resgriddata(1, 0) = "平均１"
			g_resgriddata(2, 0) = "分散１"
			g_resgriddata(3, 0) = "標準偏差１"
			g_resgriddata(4, 0) = "平均２"
			g_resgriddata(5, 0) = "分散２"
			g_resgriddata(6, 0) = "標準偏差２"
			g_resgriddata(7, 0) = "相関係数"
			g_resgriddata(1, 1) = distmean1
			g_resgriddata(2, 1) = distvar1
			g_resgriddata(3, 1) = distvar1 ^ 0.5
			g_resgriddata(4, 1) = distmean2
			g_resgriddata(5, 1) = distvar2
			g_resgriddata(6, 1) = distvar2 ^ 0.5
			g_resgriddata(7, 1) = distcorrel
		Else
			g_message = "理論値は1変数分布か2変数分布で表示できます。"
			GoTo L1
		End If

		' Values are shown with 3 decimals whatever txtFormat says.
		g_resgridcaption = "理論統計量"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")

		Exit Sub

L1:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	''' <summary>
	''' Writes three help lines through resprint, then opens a new frmResultText of 520 × 150
	''' centred on the MDI parent, disposing any previous one first.
	''' </summary>
	Private Sub cmdComm1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdComm1.Click
		Dim str As String
		str = "多項乱数入力法"
		resprint(str)
		str = "　出力値：1,2,3 または 賛成 , 反対 等です。"
		resprint(str)
		str = "　確率値： 0.5,0.2,0.3 または 2/3,1/3 等です。"
		resprint(str)
		g_restextcaption = "入力法"
		If Not IsNothing(g_frmResultText) Then
			g_frmResultText.Dispose()
		End If
		g_frmResultText = New frmResultText
		g_frmResultText.Width = 520
		g_frmResultText.Height = 150
		' Integer division of the size difference by 2 centres the window inside the parent's
		' outer size.
		g_frmResultText.Left = ((g_frmMDIAnalysis.Width) - (g_frmResultText.Width)) / 2
		g_frmResultText.Top = ((g_frmMDIAnalysis.Height) - (g_frmResultText.Height)) / 2

	End Sub

	''' <summary>
	''' Opens a 2D or 3D plot of the chosen density, filled with the formula and range that
	''' change_distparam computes. Any case that cannot be plotted leaves a message in g_message and
	''' falls through to L1; only a successful plot exits early.
	''' </summary>
	Private Sub cmdDensity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDensity.Click
		Dim ggg As String

		On Error GoTo L1
		g_message = "密度関数の表示に問題があります。"
		' Fixed values, sequences and the discrete list have no density template, so
		' change_distparam is not called for them.
		If optData1.Checked = True Or optData2.Checked = True Or optData3.Checked = True Then
			g_message = "これらの分布で密度関数は描けません。"
		Else
			ggg = change_distparam()
			' disc is read only after change_distparam has set it for the current distribution, so
			' Poisson and binomial are refused here.
			If disc = 1 Then
				g_message = "離散分布の場合は対応していません。"
			Else
				' frmFunc receives the substituted formula plus the scaled minx, maxx and step;
				' any previous plot window is disposed first.
				If rdbDist1.Checked = True Then
					If Not IsNothing(g_frmFunc) Then
						g_frmFunc.Dispose()
					End If
					g_frmFunc = New frmFunc
					g_frmFunc.txtFunc.Text = ggg
					g_frmFunc.txtMinx.Text = Format(minx, "")
					g_frmFunc.txtMaxx.Text = Format(maxx, "")
					g_frmFunc.txtMesx.Text = Format(mesx, "")
				ElseIf rdbDist2.Checked = True Then
					If Not IsNothing(g_frmFunc3D) Then
						g_frmFunc3D.Dispose()
					End If
					g_frmFunc3D = New frmFunc3D
					g_frmFunc3D.txtFunc.Text = ggg
					g_frmFunc3D.txtMinx.Text = Format(minx1, "")
					g_frmFunc3D.txtMaxx.Text = Format(maxx1, "")
					g_frmFunc3D.txtXnd.Text = Format(ndiv1, "")
					g_frmFunc3D.txtMiny.Text = Format(minx2, "")
					g_frmFunc3D.txtMaxy.Text = Format(maxx2, "")
					g_frmFunc3D.txtYnd.Text = Format(ndiv2, "")
				Else
					g_message = "これらの分布で密度関数は描けません。"
					GoTo L1
				End If
				' Skips L1 so that a successful plot shows no message box.
				Exit Sub
			End If
		End If

' Reached by every refusal branch above and by raised errors; it shows whichever message was set
' last.
L1:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
End Class
