' Handles two buttons on a correlation form. One fills the shared result-graph table and opens a
' graph window. The other builds a matrix of Cramér's V with chi-square probabilities for every
' pair of variables and opens a result grid. Each path first calls stat_makedata with a mode
' value, then reads the shared gs_ arrays, and all g_res* values are set before the new result
' form is constructed. Failures go to one ErrorHandler label per method, which shows whatever
' g_message holds at that moment.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmSt_Correl
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Picks one of three layouts from the option buttons and gs_pvarnumber; in each, row 0 holds
	''' headers and column 0 record names, so the table is (records+1) by (columns+1).
	''' </summary>
	Private Sub cmdGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGraph.Click
		Dim i, j, flg, k As Integer
		On Error GoTo ErrorHandler
		' Default text for any failure, including runtime errors caught by On Error, unless a
		' later step sets a more specific message.
		g_message = "処理できません。"
		If optData1.Checked Then
			If gs_pvarnumber <> 3 Then
				g_message = "変数を３つ選んで下さい。"
				GoTo ErrorHandler
			End If
            k = 1
            ' Only flg = 1 counts as failure from stat_makedata, while st_correl and set_mreg fail
            ' on any nonzero value.
            flg = stat_makedata(k) : If flg = 1 Then GoTo ErrorHandler
            ' Integer division: 3 variables give category 1, 5 give 2.
            category = gs_varnumber \ 2
            flg = st_correl() : If flg <> 0 Then GoTo ErrorHandler
            flg = set_mreg() : If flg <> 0 Then GoTo ErrorHandler
            ' Data is rebuilt with mode 4 after the regression steps, so the graph table below
            ' reads gs_data as this second call leaves it.
            k = 4
			flg = stat_makedata(k) : If flg = 1 Then GoTo ErrorHandler
			g_resgraphcaption = "多重散布図　" & gs_varname(1) & "/" & gs_varname(2)
			g_graphtype = 15
			g_resgraphrow = gs_recnumber(0)
			g_resgraphcol = 3
			' Cleared only in this branch; the scatter branch sets g_integer(2) instead, and
			' neither touches the other's slot.
			g_integer(1) = 0
			ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
			' Columns are reordered as variable 0, 2, 1; the data loop uses the same order so
			' headers stay aligned with values.
			g_resgraphdata(0, 1) = gs_varname(0)
			g_resgraphdata(0, 2) = gs_varname(2)
			g_resgraphdata(0, 3) = gs_varname(1)
			For i = 1 To g_resgraphrow
				g_resgraphdata(i, 0) = gs_recname1(i - 1)
				g_resgraphdata(i, 1) = gs_data(i - 1, 0)
				g_resgraphdata(i, 2) = gs_data(i - 1, 2)
				g_resgraphdata(i, 3) = gs_data(i - 1, 1)
			Next i
		ElseIf optData2.Checked = True And gs_pvarnumber <= 2 Then 
			' With fewer than two selected variables, variables 1 and 2 are selected by writing
			' the shared selection state, which stays changed after this click.
			If gs_pvarnumber < 2 Then
				gs_pvarnumber = 2
				ReDim gs_pvardata(1)
				gs_pvardata(0) = 1
				gs_pvardata(1) = 2
			End If
            k = 4
            flg = stat_makedata(k) : If flg = 1 Then GoTo ErrorHandler
            flg = stat_mean() : If flg = 1 Then GoTo ErrorHandler
            flg = set_reg1() : If flg = 1 Then GoTo ErrorHandler
            g_resgraphcaption = "散布図　" & gs_varname(0) & "/" & gs_varname(1)
			g_graphtype = 1
			g_resgraphrow = gs_recnumber(0)
			g_resgraphcol = 2
			ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
			' Column 1 gets variable 1 and column 2 gets variable 0, the reverse of the caption
			' order; the loop below keeps the same pairing.
			g_resgraphdata(0, 1) = gs_varname(1)
			g_resgraphdata(0, 2) = gs_varname(0)
			For i = 1 To g_resgraphrow
				g_resgraphdata(i, 0) = gs_recname1(i - 1)
				g_resgraphdata(i, 1) = gs_data(i - 1, 1)
				g_resgraphdata(i, 2) = gs_data(i - 1, 0)
			Next i
			' Set only in this branch, so the multi-variable branch leaves it at whatever value it
			' held before.
			g_integer(2) = 1
		ElseIf optData2.Checked = True And gs_pvarnumber >= 3 Then 
            k = 100
            flg = stat_makedata(k) : If flg = 1 Then GoTo ErrorHandler
            g_resgraphcaption = "多重グラフ"
			g_graphtype = 48
			g_resgraphrow = gs_recnumber(0)
			g_resgraphcol = gs_varnumber
			ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
			' Header row takes every variable, so the table width follows gs_varnumber rather than
			' the selection count.
			For j = 0 To gs_varnumber - 1
				g_resgraphdata(0, j + 1) = gs_varname(j)
			Next j
			For i = 0 To gs_recnumber(0) - 1
				g_resgraphdata(i + 1, 0) = gs_recname1(i)
				For j = 0 To gs_varnumber - 1
					g_resgraphdata(i + 1, j + 1) = gs_data(i, j)
				Next j
			Next i
		End If
		'UPGRADE_NOTE: オブジェクト frmResultGraph をクリーンアップしました。詳細については次をクリックしてください: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not IsNothing(g_frmResultGraph) Then
			' The previous graph form is disposed before its reference is replaced, so only one
			' graph window is held in g_frmResultGraph.
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		' Skips the handler on success.
		Exit Sub

ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' For each ordered pair of variables, builds a contingency table and computes an uncorrected
	''' chi-square for V and a possibly Yates-corrected one for the probability.
	''' </summary>
	Private Sub cmdPhai_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPhai.Click
		Dim vari1, vari2 As Integer
		Dim exptvarij As Double
		Dim expti() As Double
		Dim i, j, flg As Integer
		Dim n1, n2 As Integer
		Dim kakuritu As Double
		Dim exptij() As Double
		Dim sumprotij As Double
		Dim temp, nn, kj As Integer
		Dim jikodo As Double
		Dim ea As Double
		Dim pchi2 As Double
		Dim pcategory As Integer
		On Error GoTo ErrorHandler
		g_message = "処理できません。"
		' Sized from gs_varnumber as it stands before stat_makedata is called.
		Dim a(gs_varnumber - 1, gs_varnumber - 1) As Double
		Dim apchi2(gs_varnumber - 1, gs_varnumber - 1) As Double
		If optData1.Checked Then
			' No jump is needed: the Else block is skipped, so control falls through to
			' ErrorHandler, which shows this message.
			g_message = "群別データが対象です。"
		ElseIf gs_pvarnumber < 2 Then 
			g_message = "変数を２つ以上選んで下さい。"
		Else
			' Checked uses mode 100 with stat_setpcategory and scales V by pcategory; unchecked
			' uses mode 4 with stat_setcategory and scales by gs_recnumber(0).
			If chkCorrel2.Checked Then
				temp = 100
				flg = stat_makedata(temp) : If flg = 1 Then GoTo ErrorHandler
				For vari1 = 0 To gs_varnumber - 1
					For vari2 = 0 To gs_varnumber - 1
						flg = stat_setpcategory(vari1, vari2, pcategory) : If flg = 1 Then GoTo ErrorHandler
						' gs_cat(0) is the row count and gs_cat(1) the column count of gs_catdata
						' for this pair.
						nn = gs_cat(0)
                        kj = gs_cat(1)
                        'UPGRADE_WARNING: 配列の下限を 0 に設定できます。Option Base ステートメントが、0 か 1 かを指定します。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1AE95C4D-5105-4BA7-A334-8BC90EACCDAB"'
                        ReDim exptij(nn - 1)
                        'UPGRADE_WARNING: 配列の下限を 0 に設定できます。Option Base ステートメントが、0 か 1 かを指定します。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1AE95C4D-5105-4BA7-A334-8BC90EACCDAB"'
                        ReDim expti(kj - 1)
                        For j = 0 To nn - 1
                            exptij(j) = 0
                        Next j
                        For i = 0 To kj - 1
                            expti(i) = 0
                        Next i
                        sumprotij = 0
                        ' One pass gives row totals (exptij), column totals (expti) and the grand
                        ' total.
                        For j = 0 To nn - 1
                            For i = 0 To kj - 1
                                exptij(j) = exptij(j) + gs_catdata(j, i)
                                expti(i) = expti(i) + gs_catdata(j, i)
                                sumprotij = sumprotij + gs_catdata(j, i)
                            Next i
                        Next j
                        ' The 0.5 correction enters only pchi2; ea stays uncorrected because it
                        ' feeds V.
                        If gs_Yates = 1 Then
                            jikodo = 0.5
                        Else
                            jikodo = 0
                        End If
                        ea = 0
                        pchi2 = 0
                        For j = 0 To nn - 1
                            For i = 0 To kj - 1
                                ' Expected count is row total times column total over grand total:
                                ' row 30, column 20, total 60 gives 10; an observed 14 then adds
                                ' 1.6 to ea and, with Yates, 1.225 to pchi2.
                                exptvarij = exptij(j) * expti(i) / sumprotij
                                ea = ea + ((gs_catdata(j, i) - exptvarij) ^ 2 / exptvarij)
                                pchi2 = pchi2 + ((Math.Abs(gs_catdata(j, i) - exptvarij) - jikodo) ^ 2 / exptvarij)
                            Next i
                        Next j
                        ' n1 is the smaller dimension minus one, and n2 the degrees of freedom: a
                        ' 3x2 table gives n1 = 1 and n2 = 2.
                        If nn > kj Then
                            n1 = kj - 1
                        Else
                            n1 = nn - 1
                        End If
                        n2 = (nn - 1) * (kj - 1)
                        kakuritu = Mutil.pchi2_dist(n2, pchi2)
                        ' V is the square root of chi-square over N times n1: ea 4.8, N 60, n1 1
                        ' gives about 0.283.
                        a(vari1, vari2) = (ea / pcategory / n1) ^ 0.5
                        apchi2(vari1, vari2) = kakuritu
                    Next vari2
                Next vari1
            Else
                ' Same computation as above except for the data mode, the category routine and the
                ' divisor used for V.
                temp = 4
                flg = stat_makedata(temp) : If flg = 1 Then GoTo ErrorHandler
                For vari1 = 0 To gs_varnumber - 1
                    For vari2 = 0 To gs_varnumber - 1
                        flg = stat_setcategory(vari1, vari2) : If flg = 1 Then GoTo ErrorHandler
                        nn = gs_cat(0)
                        kj = gs_cat(1)
                        'UPGRADE_WARNING: 配列の下限を 0 に設定できます。Option Base ステートメントが、0 か 1 かを指定します。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1AE95C4D-5105-4BA7-A334-8BC90EACCDAB"'
                        ReDim exptij(nn - 1)
                        'UPGRADE_WARNING: 配列の下限を 0 に設定できます。Option Base ステートメントが、0 か 1 かを指定します。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1AE95C4D-5105-4BA7-A334-8BC90EACCDAB"'
                        ReDim expti(kj - 1)
                        For j = 0 To nn - 1
                            exptij(j) = 0
                        Next j
                        For i = 0 To kj - 1
                            expti(i) = 0
                        Next i
                        sumprotij = 0
                        For j = 0 To nn - 1
                            For i = 0 To kj - 1
                                exptij(j) = exptij(j) + gs_catdata(j, i)
                                expti(i) = expti(i) + gs_catdata(j, i)
                                sumprotij = sumprotij + gs_catdata(j, i)
                            Next i
                        Next j
                        If gs_Yates = 1 Then
                            jikodo = 0.5
                        Else
                            jikodo = 0
                        End If
                        ea = 0
                        pchi2 = 0
                        For j = 0 To nn - 1
                            For i = 0 To kj - 1
                                exptvarij = exptij(j) * expti(i) / sumprotij
                                ea = ea + ((gs_catdata(j, i) - exptvarij) ^ 2 / exptvarij)
                                pchi2 = pchi2 + ((Math.Abs(gs_catdata(j, i) - exptvarij) - jikodo) ^ 2 / exptvarij)
                            Next i
                        Next j
                        If nn > kj Then
                            n1 = kj - 1
                        Else
                            n1 = nn - 1
                        End If
                        n2 = (nn - 1) * (kj - 1)
                        kakuritu = Mutil.pchi2_dist(n2, pchi2)
                        ' Here N is the record count of the first group instead of pcategory.
                        a(vari1, vari2) = (ea / gs_recnumber(0) / n1) ^ 0.5
                        apchi2(vari1, vari2) = kakuritu
                    Next vari2
                Next vari1
            End If
            
            ' Two stacked blocks: rows 1..n hold V, row n+1 a label, rows n+2..2n+1 probabilities;
            ' 3 variables give an upper row bound of 7.
            g_resgridrow = 2 * gs_varnumber + 1
            g_resgridcol = gs_varnumber
            g_resgridcaption = "クラメールのV（片側確率）"
            'UPGRADE_WARNING: 配列 g_resgriddata の境界を指定すると、このコードは正しく動作しないことがあります。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0EA93AAD-FC47-4B69-B539-6DBF0FA6678C"'
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = "クラメールのV"
            For j = 1 To gs_varnumber
                g_resgriddata(0, j) = gs_varname(j - 1)
            Next j
            For i = 1 To gs_varnumber
                g_resgriddata(i, 0) = gs_varname(i - 1)
            Next i
            ' Unchecked stores raw doubles; checked stores a string of V to three decimals
            ' followed by ptoasta's mark for that pair's probability.
            If chkAsta.Checked = False Then
                For i = 1 To gs_varnumber
                    For j = 1 To gs_varnumber
                        ' The diagonal is left blank in both blocks even though a value was
                        ' computed for it.
                        If i = j Then
                            g_resgriddata(i, j) = ""
                        Else
                            g_resgriddata(i, j) = a(i - 1, j - 1)
                        End If
                    Next j
                Next i
            Else
                For i = 1 To gs_varnumber
                    For j = 1 To gs_varnumber
                        If i = j Then
                            g_resgriddata(i, j) = ""
                        Else
                            g_resgriddata(i, j) = Format(a(i - 1, j - 1), "0.000") + ptoasta(0, apchi2(i - 1, j - 1))
                        End If
                    Next j
                Next i
            End If

            ' Label row separating the V block from the probability block.
            g_resgriddata(gs_varnumber + 1, 0) = "片側確率"
            
            For i = 1 To gs_varnumber
                g_resgriddata(gs_varnumber + i + 1, 0) = gs_varname(i - 1)
            Next i
            For i = 1 To gs_varnumber
                For j = 1 To gs_varnumber
                    If i = j Then
                        g_resgriddata(gs_varnumber + i + 1, j) = ""
                    Else
                        g_resgriddata(gs_varnumber + i + 1, j) = apchi2(i - 1, j - 1)
                    End If
                Next j
            Next i
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            ' V rows are set to three decimals and probability rows to four.
            g_frmResultGrid.set_format(1, 1, gs_varnumber, g_resgridcol, "0.000")
            g_frmResultGrid.set_format(gs_varnumber + 2, 1, g_resgridrow, g_resgridcol, "0.0000")
            ' Skips the handler on success.
            Exit Sub


        End If
		
' Reached by explicit jumps, runtime errors, and fall-through from the two input checks above.
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation)
		
	End Sub
End Class
