' Handles the buttons of a regression analysis form and writes the results. Each analysis click
' follows the same chain: check how many variables are selected, build the data with
' stat_makedata, fit with set_mregvar or set_regvar, then call a display routine. The display
' routine fills shared global buffers (text through resprint/resprints, or g_resgraphdata) and
' replaces the matching result form. Helpers return 1 on failure and leave the text in g_message,
' which the click handler's ErrorHandler shows in a MsgBox. The rdbData1 branch works per group
' and needs the category field set before fitting and display.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmStm_Reg
	Inherits System.Windows.Forms.Form
	
#Region "Windows フォーム デザイナで生成されたコード "
	
#End Region 
	
	
	
	''' <summary>
	''' Writes the per-group regression report from results already stored elsewhere: coefficients
	''' in cregdata(group, index) (index 0 is the intercept), variations crv/ctv/cev, fval_hetero,
	''' df_hetero, caic, cdbratio, then the overall tcorrel and tregratio. It returns 0 on success;
	''' any runtime error returns 1 with g_message set.
	''' </summary>
	Private Function disp_mregtext_hetero() As Integer
		On Error GoTo ErrorHandler
		g_message = "処理できません。"
		Dim ridx As Integer
		Dim gidx As Integer
		Dim vidx As Integer
        Dim cidx As Integer
		Dim rcaption As String
		
        Dim rowtotal, reccount, varnumber As Integer
		Dim r, m, k, t As Double
		Dim cnpv, cerdf, crddf As Integer
		Dim strh As String
		
		' gs_varnumber counts columns across all groups, so integer division gives the count per
		' group. For example, 12 columns over 3 groups gives 4: one target and three predictors.
		varnumber = gs_varnumber \ category
		Dim reccount_a(category - 1) As Integer
		Dim reccounts As Integer = 0
		For ridx = 0 To category - 1
			' A group's record count is read from the entry for its first column in gs_recnumber.
			reccount_a(ridx) = gs_recnumber(ridx * varnumber)
			If reccount_a(ridx) > reccounts Then
				reccounts = reccount_a(ridx)
			End If
		Next ridx
		
		rcaption = "重回帰分析結果"
		resprint(rcaption)
		
		For gidx = 0 To category - 1
			reccount = reccount_a(gidx)
			
			rcaption = ""
			resprint(rcaption)
			
			If gidx >= 1 Then
				
				rcaption = ""
				resprint(rcaption)
				
			End If
			
			rcaption = "群 " & gs_catname1(gidx)
			resprint(rcaption)
			
			
			rcaption = "目的変数　　　　" & gs_orgname(1)
			resprint(rcaption)
			
			
			' Predictors are printed five per line, and cnpv is the last line index. With
			' varnumber 11 there are 10 predictors: Int(10/5)=2 and the remainder is 0, so cnpv
			' drops to 1 and gives two full lines. With varnumber 8 there are 7 predictors: cnpv=1
			' and the remainder is 2, so the lines hold 5 and 2.
			cnpv = Int((varnumber - 1) / 5)
			cerdf = (varnumber - 1) Mod 5
			If cerdf = 0 Then
				cnpv = cnpv - 1
			End If
			
			For ridx = 0 To cnpv
				
				If ridx = 0 Then
					rcaption = "説明変数　　　　"
					resprints(rcaption)
				Else
					rcaption = "　　　　　　　　"
					resprints(rcaption)
				End If
				
				
				' Line ridx covers predictor indices ridx*5+1 to ridx*5+5. Names sit at
				' gs_orgname(vidx+1) because gs_orgname(1) is the target. Only the last predictor
				' gets no trailing comma.
				cidx = (ridx * 5) + 1
				crddf = (ridx * 5) + 5
				For vidx = cidx To crddf
					
					If vidx > varnumber - 1 Then
						Exit For
					End If
					
					If vidx = varnumber - 1 Then
						resprints(gs_orgname(vidx + 1))
					Else
						rcaption = gs_orgname(vidx + 1) & ", "
						resprints(rcaption)
					End If
				Next vidx
				rcaption = ""
				resprint(rcaption)
				
			Next ridx
			
			
			rcaption = "データ数　　　　" & Format(reccount_a(gidx), "")
			resprint(rcaption)
			
			
			For ridx = 0 To cnpv
				
				If ridx = 0 Then
					rcaption = "重回帰式　　　　" & gs_orgname(1) & " = "
					resprints(rcaption)
				Else
					rcaption = "　　　　　　　　　"
					resprints(rcaption)
				End If
				
				cidx = (ridx * 5) + 1
				crddf = (ridx * 5) + 5
				For vidx = cidx To crddf
					
					If vidx > varnumber - 1 Then
						Exit For
					End If
					
					' The first term carries no explicit sign. Later terms get "+" when
					' non-negative, and negative values bring their own minus sign from Format.
					If vidx = 1 Then
						rcaption = Format(cregdata(gidx, vidx).b, g_dec) & "*" & gs_orgname(vidx + 1)
						resprints(rcaption)
					Else
						If (cregdata(gidx, vidx).b >= 0) Then
							strh = "+"
						Else
							strh = ""
						End If
						rcaption = strh & Format(cregdata(gidx, vidx).b, g_dec) & "*" & gs_orgname(vidx + 1)
						resprints(rcaption)
					End If
				Next vidx
				' A line break is written between blocks of five terms but not after the last
				' block, so the intercept prints on the same line as the final terms.
				If ridx < cnpv Then
					rcaption = ""
					resprint(rcaption)
				End If
			Next ridx
			
			If (cregdata(gidx, 0).b >= 0) Then
				strh = "+"
			Else
				strh = ""
			End If
			rcaption = strh & Format(cregdata(gidx, 0).b, g_dec)
			resprint(rcaption)
			
			' r is regression variation over total variation; m, its square root, is printed as
			' the multiple correlation.
			r = crv(gidx) / ctv(gidx)
			m = r ^ 0.5
			
			' cerdf and crddf are reused here as regression and residual degrees of freedom. With
			' n=20 and varnumber=4 they are 3 and 16, so k = 1 - (cev/16)/(ctv/19).
			cerdf = varnumber - 1
			crddf = reccount - (varnumber - 1) - 1
			k = 1 - (cev(gidx) / crddf) / (ctv(gidx) / (cerdf + crddf))
			' A negative adjusted value is clipped to 0 before the square root is taken. Otherwise
			' k becomes its square root, and k^2 below prints the adjusted value itself.
			If k < 0 Then
				k = 0
			Else
				k = (1 - (cev(gidx) / crddf) / (ctv(gidx) / (cerdf + crddf))) ^ 0.5
			End If
			
			' The F value is scaled by df_hetero and passed to pchi2_dist with cerdf degrees of
			' freedom, which is why the second degrees of freedom prints as ∞.
			t = pchi2_dist(cerdf, df_hetero(gidx) * fval_hetero(gidx))
			
			rcaption = "重相関係数　　　" & Format(m, "0.000")
			resprint(rcaption)
			rcaption = "寄与率　　　　　" & Format(r, "0.000")
			resprint(rcaption)
			rcaption = "調整済みR 　　　" & Format(k, "0.000")
			resprint(rcaption)
			rcaption = "調整済みR^2 　　" & Format(k ^ 2, "0.000")
			resprint(rcaption)
			
			
			rcaption = ""
			resprint(rcaption)
			
			rcaption = "重回帰式の有効性の検定"
			resprint(rcaption)
			rcaption = "Ｆ検定値　　　　" & Format(fval_hetero(gidx), "0.000")
			resprint(rcaption)
			rcaption = "自由度　　　　　" & Format(df_hetero(gidx), "") & " , ∞"
			resprint(rcaption)
			rcaption = "確率値　　　　　" & Format(t, "0.000")
			resprint(rcaption)
			
			' The probability is compared with the significance level gs_sigvalue, and the result
			' picks the message printed.
			If t < gs_sigvalue Then
				rcaption = "重回帰式は有効であるといえる。"
				resprint(rcaption)
			Else
				rcaption = "重回帰式は有効であるといえない。"
				resprint(rcaption)
			End If
			
			
			rcaption = ""
			resprint(rcaption)
			
            rcaption = ("AIC 　" & Format(caic(gidx), "0.000"))
            resprint(rcaption)
			
            rcaption = ("DW比　" & Format(cdbratio(gidx), "0.000"))
            resprint(rcaption)
			
			
		Next gidx
		
		rcaption = ""
		resprint(rcaption)
		rcaption = ""
		resprint(rcaption)
		' These overall statistics are written once after all groups, not per group.
		rcaption = "全実測・予測相関係数　　　　　" & Format(tcorrel, "0.000")
		resprint(rcaption)
		rcaption = "全実測・予測相関係数２乗　　　" & Format(tcorrel ^ 2, "0.000")
		resprint(rcaption)
		rcaption = "Σ群内回帰変動／Σ群内全変動　" & Format(tregratio, "0.000")
		resprint(rcaption)
		
		g_restextcaption = "重回帰分析"
		
		' Any open result text window is disposed and a new instance is created after the text and
		' g_restextcaption are set.
		If Not IsNothing(g_frmResultText) Then
			g_frmResultText.Dispose()
		End If
		g_frmResultText = New frmResultText
		
		disp_mregtext_hetero = 0
		Exit Function
		
ErrorHandler: 
		g_message = "結果のテキスト表示に問題があります。(disp_mregtext_hetero)"
		disp_mregtext_hetero = 1
	End Function


    ''' <summary>
    ''' The rdbData1 branch needs at least 3 selected variables and runs stat_makedata(1),
    ''' set_mregvar, disp_mscat. The other branch needs at least 2 and runs stat_makedata(4),
    ''' set_regvar, disp_scat. Each step is skipped past on a return of 1.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScat.Click
		On Error GoTo ErrorHandler
		g_message = "処理できません。"
		Dim reply, rowtotal As Object
		
		If rdbData1.Checked = True Then
			
			If gs_pvarnumber < 3 Then
				g_message = "変数を３つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			
			reply = stat_makedata(1)
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			' category must be set before disp_mscat runs, because disp_mscat divides gs_varnumber
			' by it.
			category = gs_category
			
			
			
			reply = set_mregvar
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = disp_mscat()
			
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
		Else
			
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			
			reply = stat_makedata(4)
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = set_regvar
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = disp_scat()
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			
		End If
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

    ''' <summary>
    ''' Fills g_resgraphdata rows 1..n with record name, yreg and gs_data(,0) for graph type 1; row
    ''' 0 is not written here. The row count comes from the first entry of gs_recnumber.
    ''' </summary>
    Private Function disp_scat() As Integer
		On Error GoTo ErrorHandler
		
		Dim ridx As Integer
		g_resgraphcaption = "散布図（実測値／予測値）"
		g_graphtype = 1
		
		g_resgraphrow = gs_recnumber(0)
		g_resgraphcol = 2
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		
		For ridx = 1 To g_resgraphrow
			
			g_resgraphdata(ridx, 0) = gs_recname1(ridx - 1)
			g_resgraphdata(ridx, 1) = yreg(ridx - 1)
			g_resgraphdata(ridx, 2) = gs_data(ridx - 1, 0)
			
		Next ridx
		
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		
		disp_scat = 0
		Exit Function
		
ErrorHandler: 
		g_message = "分布図の作成に問題があります。(disp_scat)"
		disp_scat = 1
	End Function

    ''' <summary>
    ''' Recomputes predictions straight from the current grid page, using each row's group
    ''' coefficients, instead of reading stored fitted values.
    ''' </summary>
    Private Function disp_mscat() As Integer
		On Error GoTo ErrorHandler
		
		Dim ridx, vidx, pidx As Integer
		
		Dim rcnt As Integer
		
		rcnt = g_rownumber(g_currentpage)
		
		
		Dim varnumber As Integer
		varnumber = gs_varnumber \ category
		
		' Each grid row is mapped to a group index by comparing the text in column gs_vardata(0)
		' with gs_catname1. The value is -1 when nothing matches. Option Compare Text makes this
		' comparison case-insensitive.
		Dim cateidx(rcnt - 1) As Integer
		For ridx = 0 To rcnt - 1
			cateidx(ridx) = -1
			For pidx = 0 To gs_category - 1
				
				If CStr(g_grid(g_currentpage, ridx + 1, gs_vardata(0))) = gs_catname1(pidx) Then
					cateidx(ridx) = pidx
					Exit For
				End If
			Next pidx
		Next ridx
		
		Dim recname(rcnt - 1) As String
		Dim recname1(rcnt - 1) As String
		' This local yreg shadows the yreg that disp_scat reads, so it changes nothing outside
		' this function.
		Dim yreg(rcnt - 1) As Double
		Dim recname3(rcnt - 1) As Object
		
		pidx = 0
		For ridx = 0 To rcnt - 1
			
			' Only rows that are selected (g_varselect=1) and matched to a group are kept, and
			' pidx packs them to the front. Grid rows are offset by one from ridx. The prediction
			' is the intercept plus each coefficient times the grid value in column
			' gs_vardata(vidx+1). For example, 2 + 0.5*4 = 4.
			If g_varselect(ridx) = 1 And cateidx(ridx) >= 0 Then
				
				yreg(pidx) = cregdata(cateidx(ridx), 0).b
				For vidx = 1 To varnumber - 1
					
					yreg(pidx) = yreg(pidx) + cregdata(cateidx(ridx), vidx).b * g_grid(g_currentpage, ridx + 1, gs_vardata(vidx + 1))
				Next vidx
				
				recname1(pidx) = g_grid(g_currentpage, ridx + 1, 0)
				recname(pidx) = g_grid(g_currentpage, ridx + 1, gs_vardata(0))
				recname3(pidx) = g_grid(g_currentpage, ridx + 1, gs_vardata(1))
				pidx = pidx + 1
			End If
		Next ridx
		
		g_resgraphcaption = "散布図（実測値／予測値）"
		' Graph type 15 uses four data columns: row name, group text, prediction, and the value
		' from column gs_vardata(1).
		g_graphtype = 15
		
		g_resgraphrow = pidx
		g_resgraphcol = 3
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		
		For ridx = 0 To pidx - 1
			
			g_resgraphdata(ridx + 1, 0) = recname1(ridx)
			g_resgraphdata(ridx + 1, 1) = recname(ridx)
			g_resgraphdata(ridx + 1, 2) = yreg(ridx)
			g_resgraphdata(ridx + 1, 3) = recname3(ridx)
			
		Next ridx
		
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		
		disp_mscat = 0
		Exit Function
		
ErrorHandler: 
		g_message = "分布図の作成に問題があります。(disp_mscat)"
		disp_mscat = 1
	End Function

    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		g_frmSt_Set = New frmSt_Set
	End Sub

    ''' <summary>
    ''' Follows the same checks and fitting chain as cmdScat_Click, but finishes with disp_mvar or
    ''' disp_var.
    ''' </summary>
    Private Sub cmdVar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVar.Click
		On Error GoTo ErrorHandler
		g_message = "処理できません。"
		Dim reply, rowtotal As Integer
		
		If rdbData1.Checked = True Then
			
			If gs_pvarnumber < 3 Then
				g_message = "変数を３つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			
			reply = stat_makedata(1)
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			category = gs_category
			
			
			
			reply = set_mregvar
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = disp_mvar()
			
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
		Else
			
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			
			reply = stat_makedata(4)
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = set_regvar
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = disp_var()
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
		End If
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

    ''' <summary>
    ''' Like the other analysis buttons, but stat_setestdata runs between data building and fitting
    ''' in both branches, before the residual display routines.
    ''' </summary>
    Private Sub cmdZan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZan.Click
		On Error GoTo ErrorHandler
		g_message = "処理できません。"
		Dim reply, rowtotal As Integer
		
		If rdbData1.Checked = True Then
			
			If gs_pvarnumber < 3 Then
				g_message = "変数を３つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			
			reply = stat_makedata(1)
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			category = gs_category
			
			
			
			reply = stat_setestdata()
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = set_mregvar
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = disp_mzan()
			
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
		Else
			
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			
			reply = stat_makedata(4)
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = stat_setestdata()
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = set_regvar
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
			reply = disp_zan()
			If reply = 1 Then
				GoTo ErrorHandler
			End If
			
		End If
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

    ''' <summary>
    ''' Places the form at the top, right-aligned to the MDI parent's width less 25 pixels. The
    ''' selection-method list defaults to its first entry.
    ''' </summary>
    Private Sub frmStm_Reg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Top = 0
        Me.Left = (g_frmMDIAnalysis.Width - Me.Width) - 25
		
		With cmbSelect
			.Items.Clear()
			.Items.Add("変数増減法")
			.Items.Add("変数減少法")
			.Items.Add("変数増加法")
			.Text = "変数増減法"
		End With


        ' Restriction state starts empty, with zero counts and one-element arrays, so a new form
        ' does not inherit an earlier hypothesis.
        gs_nrest = 0
        nurest = 0
        Me.restrict = 0
        ReDim gs_restvar(0)
        ReDim Me.urestvar(0)
    End Sub

    Private Sub frmStm_Reg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Focus()
    End Sub

    ''' <summary>
    ''' The ridge form can be opened only when rdbData1 is not checked; any previous instance is
    ''' disposed first.
    ''' </summary>
    Private Sub BtnMDep_Click(sender As Object, e As EventArgs) Handles BtnMDep.Click
        If rdbData1.Checked = True Then
            MsgBox("群別データの場合しか使えません。", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            If Not IsNothing(g_frmRidgeReg) Then
                g_frmRidgeReg.Dispose()
            End If
            g_frmRidgeReg = New frmRidgeReg
        End If

    End Sub

    ''' <summary>
    ''' The hypothesis edit and test buttons are usable only while rdbData2 is selected.
    ''' </summary>
    Private Sub rdbData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbData1.CheckedChanged
        Me.cmdREdit.Enabled = False
        Me.cmdRTest.Enabled = False
    End Sub

    Private Sub rdbData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbData2.CheckedChanged
        Me.cmdREdit.Enabled = True
        Me.cmdRTest.Enabled = True
    End Sub


    Private Sub cmdScatFunc_Click(sender As Object, e As EventArgs) Handles cmdScatFunc.Click
        If Not IsNothing(g_frmScatFunc) Then
            g_frmScatFunc.Dispose()
        End If
        g_frmScatFunc = New frmScatFunc
    End Sub


    ''' <summary>
    ''' Builds a default hypothesis grid after stat_makedata(4). Row labels fill column 0. Predictor
    ''' names gs_varname(1..) fill columns 1..gs_varnumber-1, "切片" (intercept) goes in column
    ''' gs_varnumber, then an "=" column and a right-hand-side column.
    ''' </summary>
    Private Sub cmdREdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdREdit.Click
        On Error GoTo ErrorHandler

        Dim reply As Integer
        Dim ridx As Integer
        Dim vidx As Integer
        g_message = "処理できません。"

        reply = stat_makedata(4)
        If reply = 1 Then
            GoTo ErrorHandler
        End If

        If gs_varnumber = 0 Then
            g_message = "選択データがないため、結合仮説が編集できません。"
            GoTo ErrorHandler
        Else

            g_resgridrow = gs_varnumber
            g_resgridcol = gs_varnumber + 2
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            For vidx = 0 To gs_varnumber - 1
                g_resgriddata(vidx + 1, 0) = "制約" + Format(vidx + 1, "")
            Next vidx

            For vidx = 0 To gs_varnumber - 2
                g_resgriddata(0, vidx + 1) = gs_varname(vidx + 1)
            Next vidx

            g_resgriddata(0, gs_varnumber) = "切片"

            ' Puts a 1 on the diagonal for each predictor, so every default hypothesis sets one
            ' coefficient to 0. With gs_varnumber=3: rows 1 and 2 get a 1 in columns 1 and 2, "="
            ' in column 4 and "0" in column 5. Row 3 has only its label.
            For vidx = 0 To gs_varnumber - 2
                For ridx = 0 To gs_varnumber - 2
                    If ridx = vidx Then
                        g_resgriddata(ridx + 1, vidx + 1) = 1
                    End If
                Next ridx
            Next vidx

            For ridx = 0 To gs_varnumber - 2
                g_resgriddata(ridx + 1, gs_varnumber + 1) = "="
                g_resgriddata(ridx + 1, gs_varnumber + 2) = "0"
            Next ridx

            g_resgridautodecimal = False
            g_resgridcaption = "結合仮説編集"

            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If

            g_frmResultGrid = New frmResultGrid
        End If

        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub


    ''' <summary>
    ''' stat_makedata(100) is called before the mode check. Nothing more happens unless rdbData2 is
    ''' checked.
    ''' </summary>
    Private Sub cmdPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPredict.Click
        On Error GoTo ErrorHandler
        Dim reply As Integer
        g_message = "処理できません。"

        reply = stat_makedata(100)
        If reply = 1 Then
            GoTo ErrorHandler
        End If

        If rdbData1.Checked Then
            g_message = "先頭列データでは利用できません。"
            GoTo ErrorHandler
        End If



        If rdbData2.Checked Then
            If chkTarget.Checked = False Then
                ' The current variable count must equal org_varnumber-1 when chkTarget is
                ' unchecked, or org_varnumber when it is checked, before disp_zan_new runs.
                If Not gs_varnumber = org_varnumber - 1 Then
                    g_message = "分析をした変数の数と一致しません。"
                    GoTo ErrorHandler
                End If
            Else
                If Not gs_varnumber = org_varnumber Then
                    g_message = "分析をした変数の数と一致しません。"
                    GoTo ErrorHandler
                End If
            End If
            reply = disp_zan_new()
            If reply = 1 Then
                GoTo ErrorHandler
            End If
        End If

        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub chkTarget_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTarget.CheckedChanged

    End Sub

    ''' <summary>
    ''' Reads the edited hypotheses back from g_frmResultGrid.grdData, fits with the restriction
    ''' active, and prints the test.
    ''' </summary>
    Private Sub cmdRTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRTest.Click
        On Error GoTo ErrorHandler
        Dim reply As Integer
        Dim ridx As Integer
        Dim vidx As Integer
        Dim cidx As Integer
        Dim c_restmat(,) As Double
        g_message = "結合仮説検定の計算に問題があります。"

        reply = stat_makedata(4)
        If reply = 1 Then
            GoTo ErrorHandler
        End If

        If gs_varnumber = 0 Then
            g_message = "選択データがないため、結合仮説が編集できません。"
            GoTo ErrorHandler
        Else
            Dim ridd, vidd As Integer
            Dim rcnt, ccnt As Integer

            If Not IsNothing(g_frmResultGrid) Then
                rcnt = g_frmResultGrid.grdData.RowCount
                ccnt = g_frmResultGrid.grdData.ColumnCount

                ReDim c_restmat(rcnt - 1, ccnt - 3)
                ReDim gs_restvec(rcnt - 1)
                ridd = 0
                ' A row counts as a hypothesis only if its last column, the right-hand side, is
                ' non-blank. Blank coefficient cells become 0. The second-to-last column is not
                ' read.
                For ridx = 0 To rcnt - 1
                    If CStr(g_frmResultGrid.grdData.Item(ccnt - 1, ridx).Value) <> "" Then

                        gs_restvec(ridd) = CDbl(g_frmResultGrid.grdData.Item(ccnt - 1, ridx).Value)

                        For cidx = 0 To ccnt - 3
                            If CStr(g_frmResultGrid.grdData.Item(cidx, ridx).Value) = "" Then
                                c_restmat(ridd, cidx) = 0
                            Else
                                c_restmat(ridd, cidx) = CDbl(g_frmResultGrid.grdData.Item(cidx, ridx).Value)
                            End If
                        Next cidx
                        ridd = ridd + 1
                    End If
                Next ridx
                ' gs_restvec is trimmed with ReDim Preserve to the number of rows kept. Zero kept
                ' rows is reported as an error.
                gs_nqrest = ridd
                If gs_nqrest = 0 Then
                    g_message = "仮説がないため、編集結果を取得できません。"
                    GoTo ErrorHandler
                End If
                ReDim Preserve gs_restvec(gs_nqrest - 1)
                ' gs_restmat puts the intercept first: grid column gs_varnumber-1 goes to column
                ' 0, and the predictor columns shift right by one.
                ReDim gs_restmat(gs_nqrest - 1, gs_varnumber - 1)
                For ridx = 0 To gs_nqrest - 1
                    gs_restmat(ridx, 0) = c_restmat(ridx, gs_varnumber - 1)
                    For vidx = 0 To gs_varnumber - 2
                        gs_restmat(ridx, vidx + 1) = c_restmat(ridx, vidx)
                    Next vidx
                Next ridx
            Else
                g_message = "結合仮説編集グリッドが開いていないので読み込めません。デフォルトを利用します。"
                GoTo ErrorHandler
            End If

            ' restrict is set to 1 before fitting and reset to 0 after output or in ErrorHandler,
            ' so the flag does not stay set for later runs.
            restrict = 1
            If chkNeqVar.Checked = True Then
                reply = set_regvar_hetero
                If reply = 1 Then
                    GoTo ErrorHandler
                End If
            Else
                reply = set_regvar
                If reply = 1 Then
                    GoTo ErrorHandler
                End If
            End If

            Dim rcaption As String
            Dim cstr1 As String
            Dim fstr As String
            rcaption = "結合仮説の検定（係数は変数名で表します）"
            resprint(rcaption)
            rcaption = ""
            resprint(rcaption)

            rcaption = "結合係数："
            resprints(rcaption)
            ' Each hypothesis becomes text. A coefficient of 1 prints the name alone, other
            ' positives print "+c*name", negatives keep their own sign, and zeros are left out. A
            ' leading "+" is stripped. Row [0, 1, -2] with right-hand side 0 gives "x1-2*x2=0".
            ' Hypotheses are joined with commas.
            cstr1 = ""
            For ridx = 0 To gs_nqrest - 1
                fstr = ""
                For vidx = 1 To gs_varnumber - 1
                    If gs_restmat(ridx, vidx) = 1 Then
                        fstr = fstr & "+" & gs_varname(vidx)
                    ElseIf gs_restmat(ridx, vidx) > 0 Then
                        fstr = fstr & "+" & Format(gs_restmat(ridx, vidx), "") & "*" & gs_varname(vidx)
                    ElseIf gs_restmat(ridx, vidx) < 0 Then
                        fstr = fstr & Format(gs_restmat(ridx, vidx), "") & "*" & gs_varname(vidx)
                    End If

                Next vidx
                If gs_restmat(ridx, 0) = 1 Then
                    fstr = fstr + "+" + "切片"
                ElseIf gs_restmat(ridx, 0) > 0 Then
                    fstr = fstr & "+" & Format(gs_restmat(ridx, 0), "") & "*" & "切片"
                ElseIf gs_restmat(ridx, 0) < 0 Then
                    fstr = fstr & Format(gs_restmat(ridx, 0), "") & "*" & "切片"
                End If

                fstr = fstr & "=" & Format(gs_restvec(ridx), "")
                If SLeft(fstr, 1) = "+" Then
                    fstr = SRight(fstr, Len(fstr) - 1)
                End If
                If ridx < gs_nqrest - 1 Then
                    cstr1 = cstr1 & fstr & ","
                Else
                    cstr1 = cstr1 & fstr
                End If
            Next ridx
            resprint(cstr1)

            ' With chkNeqVar checked, the probability comes from pchi2_dist(dfrest1,
            ' frest*gs_nqrest) and the second degrees of freedom prints as ∞. Otherwise pf_dist
            ' with dfrest1 and dfrest2 is used, formatted by g_dec.
            If chkNeqVar.Checked = True Then
                rcaption = "Ｆ検定値　　　　" & Format(frest, "0.0000")
                resprint(rcaption)
                rcaption = "自由度　　　　　" & Format(dfrest1, "") & " , ∞"
                resprint(rcaption)
                rcaption = "確率値　　　　　" & Format(pchi2_dist(dfrest1, frest * gs_nqrest), "0.0000")
                resprint(rcaption)
            Else
                rcaption = "Ｆ検定値　　　　" & Format(frest, g_dec)
                resprint(rcaption)
                rcaption = "自由度　　　　　" & Format(dfrest1, "") & " , " & Format(dfrest2, "")
                resprint(rcaption)
                rcaption = "確率値　　　　　" & Format(pf_dist(dfrest1, dfrest2, frest), g_dec)
                resprint(rcaption)
            End If

            g_restextcaption = "結合仮説検定"
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()

            End If
            g_frmResultText = New frmResultText
            ' The new text window is resized to 520×200 after it is created.
            g_frmResultText.Width = 520
            g_frmResultText.Height = 200
            Me.restrict = 0
        End If

        Exit Sub


ErrorHandler:
        Me.restrict = 0
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Clears the global reference so later code can see the form is gone.
    ''' </summary>
    Private Sub frmStm_Reg_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        g_frmStm_Reg = Nothing
    End Sub

End Class
