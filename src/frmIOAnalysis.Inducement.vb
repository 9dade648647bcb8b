' Builds five input-output result tables: production inducement, import inducement, value-added
' inducement, import inducement coefficients, and a combined import and value-added coefficient
' table. Each button handler checks that the chosen inverse-matrix option fits the import
' settings. It then runs the shared chain check, setpage, setdata, checktotal, setdataplus,
' inputmatrix, importindex, leontief1 or leontief2 and induce, stopping as soon as any step
' returns 0. impinduce and valinduce read the shared arrays induction, impindex, adata and avalue,
' and write impinduction and valinduction with an extra totals row and column. Each handler then
' fills g_resgriddata with labels and values, and a new frmResultGrid replaces the previous one.
Option Strict Off
Option Explicit On
Partial Friend Class frmIOAnalysis
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Derives import inducement per industry (rows) and final-demand column from the production
	''' inducement in induction. It therefore needs induce and importindex to have run first.
	''' Returns -1 on success, or False (0) after showing a message, which is the value the callers
	''' test for.
	''' </summary>
	Private Function impinduce() As Integer
		'輸入誘発額表作成
		
		On Error GoTo err_Renamed
		
		' Rows 0..gindustry-1 and columns 0..gdemand-1 hold values, and index gindustry / gdemand
		' holds the totals. ReDim without Preserve starts every cell at 0, which the running sums
		' below rely on.
		ReDim impinduction(gindustry, gdemand)
		
		Dim domcaputil() As Double
		Dim i, j, k As Integer
		
		ReDim domcaputil(gindustry)
		
		' This loop runs to gindustry inclusive, so impindex must have at least gindustry+1
		' entries.
		For i = 0 To gindustry
			' m/(1-m) is undefined when the import index is exactly 1, so that industry gets 0
			' instead of a division by zero. Example: impindex 0.2 gives 0.2/0.8 = 0.25.
			If impindex(i) <> 1 Then
				domcaputil(i) = impindex(i) / (1 - impindex(i))
			Else
				domcaputil(i) = 0
			End If
		Next 
		
		'国内需要部分
		For i = 0 To gindustry - 1
			For j = 0 To gdomdemand - 1
				' For the first gdomdemand columns the import is the domestic production scaled by
				' m/(1-m). Example: induction 400 and factor 0.25 give 100.
				impinduction(i, j) = domcaputil(i) * induction(i, j)
			Next 
			' For the remaining columns the import is taken from the intermediate use of good i.
			' That use is the sum over k of adata(i,k)*induction(k,j), multiplied by impindex(i).
			' Example: 0.1*500 + 0.2*250 = 100, and with impindex 0.2 the import is 20.
			For j = gdomdemand To gdemand - 1
				For k = 0 To gindustry - 1
					impinduction(i, j) = impinduction(i, j) + adata(i, k) * induction(k, j)
				Next 
				'国内需要誘発額
				impinduction(i, j) = impindex(i) * impinduction(i, j)
				'重複分を除外
				If impindex(i) = 1 Then impinduction(i, j) = 0
			Next 
		Next 
		
		'合計部分初期化
		For i = 0 To gindustry - 1
			impinduction(i, gdemand) = 0
		Next 
		For i = 0 To gdemand
			impinduction(gindustry, i) = 0
		Next 
		
		'合計
		For i = 0 To gindustry - 1
			' One pass adds each cell to its row total, its column total and the grand total, so
			' the corner cell equals the sum of the whole value block.
			For j = 0 To gdemand - 1
				impinduction(i, gdemand) = impinduction(i, gdemand) + impinduction(i, j)
				impinduction(gindustry, j) = impinduction(gindustry, j) + impinduction(i, j)
				impinduction(gindustry, gdemand) = impinduction(gindustry, gdemand) + impinduction(i, j)
			Next 
		Next 
		
		' -1 is True in VB; callers only compare against 0.
		impinduce = - 1
		Exit Function
		
err_Renamed: 
		MsgBox("処理に問題があります。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
		' With Option Strict Off, False converts to 0, so the caller's "result = 0" test stops the
		' chain.
		impinduce = False
		Exit Function
	End Function
	
	''' <summary>
	''' Builds value-added inducement: each industry's total value-added coefficient times its
	''' induced production. It uses the same totals layout and return convention as impinduce.
	''' </summary>
	Private Function valinduce() As Integer
		
		On Error GoTo err_Renamed
		
		ReDim valinduction(gindustry, gdemand)
		
		Dim i, j As Integer
		Dim valcoef() As Double
		
		' Only industries get a coefficient; the totals row is produced by the summing step below.
		ReDim valcoef(gindustry - 1)
		
		'付加価値係数の計を部門ごとに求める
		For i = 0 To gindustry - 1
			valcoef(i) = 0
			For j = 0 To gvalue - 1
				' avalue is indexed (value-added item, industry), so this sums down an industry's
				' column. Example: 0.3 + 0.1 gives 0.4, and an induction of 1000 then gives 400.
				valcoef(i) = valcoef(i) + avalue(j, i)
			Next 
		Next 
		'行との乗算
		For i = 0 To gindustry - 1
			For j = 0 To gdemand - 1
				valinduction(i, j) = valcoef(i) * induction(i, j)
			Next 
		Next 
		
		'合計部分初期化
		For i = 0 To gindustry - 1
			' The totals column and row are cleared, then accumulated exactly as in impinduce.
			valinduction(i, gdemand) = 0
		Next 
		For i = 0 To gdemand
			valinduction(gindustry, i) = 0
		Next 
		'合計部分
		For i = 0 To gindustry - 1
			For j = 0 To gdemand - 1
				valinduction(i, gdemand) = valinduction(i, gdemand) + valinduction(i, j)
				valinduction(gindustry, j) = valinduction(gindustry, j) + valinduction(i, j)
				valinduction(gindustry, gdemand) = valinduction(gindustry, gdemand) + valinduction(i, j)
			Next 
		Next 
		
		valinduce = - 1
		Exit Function
		
err_Renamed: 
		MsgBox("処理に問題があります。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
		valinduce = False
		Exit Function
	End Function
	
	
	''' <summary>
	''' Shows the production inducement table, i.e. induction as computed by induce, including its
	''' totals row and column.
	''' </summary>
	Private Sub cmdInduce_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInduce.Click
		
		On Error GoTo err_Renamed
		
		'逆行列チェック
		If optTotal2.Checked Then
			' With optTotal2 on, the import-conversion checkbox decides which inverse is accepted.
			' Unchecked rejects optLeontief2 and checked rejects optLeontief1; the message names
			' the inverse to use.
			If chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked And optLeontief2.Checked Then
				MsgBox("(I-A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			ElseIf chkTrans.CheckState = System.Windows.Forms.CheckState.Checked And optLeontief1.Checked Then 
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		Else
			' Without optTotal2, optLeontief1 is refused whenever gimport is positive.
			If optLeontief1.Checked And gimport > 0 Then
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If
		
		Dim result As Integer
		
		' Each preparation step returns 0 on failure, and the handler returns at once without
		' building a table.
		result = check()
		If result = 0 Then Exit Sub
		
		Dim i As Integer
		Dim j As Integer
		
		result = setpage(1)
		If result = 0 Then Exit Sub
		
		result = setdata()
		If result = 0 Then Exit Sub
		
		result = checktotal()
		If result = 0 Then Exit Sub
		
		result = setdataplus()
		If result = 0 Then Exit Sub
		
		'投入構造表
		result = inputmatrix()
		If result = 0 Then Exit Sub
		
		'輸入係数
		result = importindex()
		If result = 0 Then Exit Sub
		
		'逆行列
		If optLeontief1.Checked Then
			result = leontief1()
		Else
			result = leontief2()
		End If
		If result = 0 Then Exit Sub
		
		'誘発額
		result = induce()
		If result = 0 Then Exit Sub
		
		'結果表
		g_resgridrow = gindustry + 1
		g_resgridcol = gdemand + 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		' The loops include index gindustry and gdemand, so induce must already have filled the
		' totals row and column of induction.
		For i = 0 To gindustry
			For j = 0 To gdemand
				g_resgriddata(i + 1, j + 1) = induction(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
		Next 
		g_resgriddata(gindustry + 1, 0) = "合計"
		For i = 0 To gdemand - 1
			g_resgriddata(0, i + 1) = demandname(i)
		Next 
		g_resgriddata(0, gdemand + 1) = "最終需要計"
		g_resgridcaption = "生産誘発額表"
		' Only one result window is kept in g_frmResultGrid. The old one is disposed before a new
		' one is created with the freshly filled g_resgriddata.
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.")
		
		Exit Sub
		
err_Renamed: 
		MsgBox("処理できません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	
	''' <summary>
	''' Shows the import inducement table. It requires import items and, under optTotal2, the
	''' checkbox that converts to competitive imports.
	''' </summary>
	Private Sub cmdImpInduce_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImpInduce.Click
		
		On Error GoTo err_Renamed
		
		Dim result As Integer
		
		result = check()
		If result = 0 Then Exit Sub
		
		Dim i As Integer
		Dim j As Integer
		
		result = setpage(1)
		If result = 0 Then Exit Sub
		
		result = setdata()
		If result = 0 Then Exit Sub
		
		result = checktotal()
		If result = 0 Then Exit Sub
		
		result = setdataplus()
		If result = 0 Then Exit Sub
		
		'輸入がない場合は終了
		If gimport = 0 Then
			MsgBox("輸入項目がありません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		'競争輸入型に変換しない限り不可
		If optTotal2.Checked And chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			MsgBox("非競争輸入型を競争輸入型に変換するチェックボックスをチェックしてやり直して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		'(I-M)の逆行列は不可
		'逆行列チェック
		If optTotal2.Checked Then
			If chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked And optLeontief2.Checked Then
				MsgBox("(I-A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			ElseIf chkTrans.CheckState = System.Windows.Forms.CheckState.Checked And optLeontief1.Checked Then 
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		Else
			If optLeontief1.Checked And gimport > 0 Then
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If
		
        '投入構造表
        result = inputmatrix()
        If result = 0 Then Exit Sub

        '輸入係数
        result = importindex()
        If result = 0 Then Exit Sub

        '逆行列
        result = leontief2()
        If result = 0 Then Exit Sub

        '誘発額
        result = induce()
        If result = 0 Then Exit Sub

        '輸入誘発額
        result = impinduce()
        If result = 0 Then Exit Sub

        '結果表
        g_resgridrow = gindustry + 1
		g_resgridcol = gdemand + 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To gindustry
			For j = 0 To gdemand
				g_resgriddata(i + 1, j + 1) = impinduction(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
		Next 
		g_resgriddata(gindustry + 1, 0) = "合計"
		For i = 0 To gdemand - 1
			g_resgriddata(0, i + 1) = demandname(i)
		Next 
		g_resgriddata(0, gdemand + 1) = "最終需要計"
		g_resgridcaption = "輸入誘発額表"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.")
		
		Exit Sub
		
err_Renamed: 
		MsgBox("処理できません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Produces, per industry, import and value-added coefficients for domestic demand, exports and
	''' total demand. Result columns 0-2 are import shares, and columns 3-5 are one minus each of
	''' them.
	''' </summary>
	Private Sub cmdTotalIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTotalIndex.Click
		
		On Error GoTo err_Renamed
		
		Dim result As Integer
		
		result = check()
		If result = 0 Then Exit Sub
		
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim altmat(,) As Double
		Dim result_Renamed(,) As Double
		Dim wx() As Double
		Dim wp() As Double
		Dim wc() As Double
		
		result = setpage(1)
		If result = 0 Then Exit Sub
		
		result = setdata()
		If result = 0 Then Exit Sub
		
		result = checktotal()
		If result = 0 Then Exit Sub
		
		result = setdataplus()
		If result = 0 Then Exit Sub
		
		'輸入がない場合は終了
		If gimport = 0 Then
			MsgBox("輸入項目がありません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		'競争輸入型に変換しない限り不可
		If optTotal2.Checked And chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			MsgBox("非競争輸入型を競争輸入型に変換するチェックボックスをチェックしてやり直して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		'(I-M)の逆行列は不可
		'逆行列チェック
		If optTotal2.Checked Then
			If chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked And optLeontief2.Checked Then
				MsgBox("(I-A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			ElseIf chkTrans.CheckState = System.Windows.Forms.CheckState.Checked And optLeontief1.Checked Then 
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		Else
			If optLeontief1.Checked And gimport > 0 Then
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If
		
		'投入構造表
		result = inputmatrix()
		If result = 0 Then Exit Sub
		
		'付加価値構造表
		result = valuematrix()
		If result = 0 Then Exit Sub
		
		'輸入係数
		result = importindex()
		If result = 0 Then Exit Sub
		
		'逆行列
		If optLeontief1.Checked Then
			result = leontief1()
		Else
			result = leontief2()
		End If
		If result = 0 Then Exit Sub
		
		'誘発額
		result = induce()
		If result = 0 Then Exit Sub
		
		'付加価値
		result = valinduce()
		If result = 0 Then Exit Sub
		
		' altmat is reused for the import block and then the value-added block; result_Renamed has
		' six columns matching the six grid headers.
		ReDim altmat(gindustry - 1, gindustry - 1)
		ReDim result_Renamed(gindustry - 1, 5)
		For i = 0 To gindustry - 1
			For j = 0 To 5
				result_Renamed(i, j) = 0
			Next 
		Next 
		'誘発輸入額
		For i = 0 To gindustry - 1
			For j = 0 To gindustry - 1
				' The first import measure scales each inverse entry by (1 - m_j) / (1 - m_i) *
				' m_i. An industry with m_i = 1 gets 0 rather than a division by zero.
				altmat(i, j) = leon(i, j) * (1 - impindex(j))
			Next 
		Next 
		For i = 0 To gindustry - 1
			For j = 0 To gindustry - 1
				If impindex(i) <> 1 Then
					altmat(i, j) = altmat(i, j) / (1 - impindex(i))
				Else
					altmat(i, j) = 0
				End If
			Next 
		Next 
		For i = 0 To gindustry - 1
			For j = 0 To gindustry - 1
				altmat(i, j) = altmat(i, j) * impindex(i)
			Next 
		Next 
		' The column sums of altmat give the coefficient for industry i, so index order (j, i) is
		' intentional.
		For i = 0 To gindustry - 1
			For j = 0 To gindustry - 1
				result_Renamed(i, 0) = result_Renamed(i, 0) + altmat(j, i)
			Next 
		Next 
		
		'誘発付加価値額
		For i = 0 To gindustry - 1
			' Each cell is reset before accumulating A times leon. Without the reset, values left
			' from the import block would be added in.
			For j = 0 To gindustry - 1
				altmat(i, j) = 0
				For k = 0 To gindustry - 1
					altmat(i, j) = altmat(i, j) + adata(i, k) * leon(k, j)
				Next 
			Next 
		Next 
		For i = 0 To gindustry - 1
			For j = 0 To gindustry - 1
				altmat(i, j) = altmat(i, j) * impindex(i)
			Next 
		Next 
		For i = 0 To gindustry - 1
			For j = 0 To gindustry - 1
				result_Renamed(i, 1) = result_Renamed(i, 1) + altmat(j, i)
			Next 
		Next 
		
		' wx is the domestic final demand (the first gdomdemand columns) and wp is all final
		' demand of the row. wc is their ratio, or 0 when total demand is 0.
		ReDim wx(gindustry - 1)
		ReDim wp(gindustry - 1)
		ReDim wc(gindustry - 1)
		'ウェイト計算
		For i = 0 To gindustry - 1
			wx(i) = 0
			For j = 0 To gdomdemand - 1
				wx(i) = wx(i) + xdemand(i, j)
			Next 
			wp(i) = 0
			For j = 0 To gdemand - 1
				wp(i) = wp(i) + xdemand(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			If wp(i) <> 0 Then
				wc(i) = wx(i) / wp(i)
			Else
				wc(i) = 0
			End If
		Next 
		'帰属
		For i = 0 To gindustry - 1
			' The total-demand coefficient weights the two import measures by wc. Example: wc 0.6
			' with 0.2 and 0.3 gives 0.6*0.2 + 0.4*0.3 = 0.24, and the remaining share in column 5
			' is 0.76.
			result_Renamed(i, 2) = wc(i) * result_Renamed(i, 0) + (1 - wc(i)) * result_Renamed(i, 1)
		Next 
		
		'残存
		For i = 0 To gindustry - 1
			For j = 0 To 2
				result_Renamed(i, j + 3) = 1 - result_Renamed(i, j)
			Next 
		Next 
		
		'作表
		g_resgridrow = gindustry
		g_resgridcol = 6
		ReDim g_resgriddata(gindustry, 6)
		For i = 0 To gindustry - 1
			For j = 0 To 5
				g_resgriddata(i + 1, j + 1) = result_Renamed(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
		Next 
		g_resgriddata(0, 1) = "国内需要(輸入)"
		g_resgriddata(0, 2) = "輸出(輸入)"
		g_resgriddata(0, 3) = "需要計(輸入)"
		g_resgriddata(0, 4) = "国内需要(付加価値)"
		g_resgriddata(0, 5) = "輸出(付加価値)"
		g_resgriddata(0, 6) = "需要計(付加価値)"
		g_resgridcaption = "総合輸入・付加価値係数表"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub
		
err_Renamed: 
		MsgBox("処理できません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Shows the value-added inducement table. The validation and preparation chain match
	''' cmdInduce, with valuematrix added and valinduce called after induce.
	''' </summary>
	Private Sub cmdValInduce_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdValInduce.Click
		
		On Error GoTo err_Renamed
		
		'逆行列チェック
		If optTotal2.Checked Then
			If chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked And optLeontief2.Checked Then
				MsgBox("(I-A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			ElseIf chkTrans.CheckState = System.Windows.Forms.CheckState.Checked And optLeontief1.Checked Then 
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		Else
			If optLeontief1.Checked And gimport > 0 Then
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If
		
		Dim result As Integer
		
		result = check()
		If result = 0 Then Exit Sub
		
		Dim i As Integer
		Dim j As Integer
		
		result = setpage(1)
		If result = 0 Then Exit Sub
		
		result = setdata()
		If result = 0 Then Exit Sub
		
		result = checktotal()
		If result = 0 Then Exit Sub
		
		result = setdataplus()
		If result = 0 Then Exit Sub
		
		'投入構造表
		result = inputmatrix()
		If result = 0 Then Exit Sub
		
		'付加価値構造表
		result = valuematrix()
		If result = 0 Then Exit Sub
		
		'輸入係数
		result = importindex()
		If result = 0 Then Exit Sub
		
		'逆行列
		If optLeontief1.Checked Then
			result = leontief1()
		Else
			result = leontief2()
		End If
		If result = 0 Then Exit Sub
		
		'誘発額
		result = induce()
		If result = 0 Then Exit Sub
		
		'付加価値
		result = valinduce()
		If result = 0 Then Exit Sub
		
		'結果表
		g_resgridrow = gindustry + 1
		g_resgridcol = gdemand + 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To gindustry
			For j = 0 To gdemand
				g_resgriddata(i + 1, j + 1) = valinduction(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
		Next 
		g_resgriddata(gindustry + 1, 0) = "合計"
		For i = 0 To gdemand - 1
			g_resgriddata(0, i + 1) = demandname(i)
		Next 
		g_resgriddata(0, gdemand + 1) = "最終需要計"
		g_resgridcaption = "付加価値誘発額表"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.")
		
		Exit Sub
		
err_Renamed: 
		MsgBox("処理できません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	
	''' <summary>
	''' Shows import inducement coefficients: impinduction divided by each final-demand column's
	''' total demand. Its preconditions are the same as cmdImpInduce.
	''' </summary>
	Private Sub cmdImpInduceIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImpInduceIndex.Click
		
		On Error GoTo err_Renamed
		
		Dim result As Integer
		
		result = check()
		If result = 0 Then Exit Sub
		
		Dim i As Integer
		Dim j As Integer
		
		result = setpage(1)
		If result = 0 Then Exit Sub
		
		result = setdata()
		If result = 0 Then Exit Sub
		
		result = checktotal()
		If result = 0 Then Exit Sub
		
		result = setdataplus()
		If result = 0 Then Exit Sub
		
		'輸入がない場合は終了
		If gimport = 0 Then
			MsgBox("輸入項目がありません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		'競争輸入型に変換しない限り不可
		If optTotal2.Checked And chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			MsgBox("非競争輸入型を競争輸入型に変換するチェックボックスをチェックしてやり直して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		'(I-M)の逆行列は不可
		'逆行列チェック
		If optTotal2.Checked Then
			If chkTrans.CheckState = System.Windows.Forms.CheckState.Unchecked And optLeontief2.Checked Then
				MsgBox("(I-A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			ElseIf chkTrans.CheckState = System.Windows.Forms.CheckState.Checked And optLeontief1.Checked Then 
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		Else
			If optLeontief1.Checked And gimport > 0 Then
				MsgBox("(I-(I-M)A)型逆行列を用いて計算して下さい。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If
		
        '投入構造表
        result = inputmatrix()
        If result = 0 Then Exit Sub

        '輸入係数
        result = importindex()
        If result = 0 Then Exit Sub

        '逆行列
        result = leontief2()
        If result = 0 Then Exit Sub

        '誘発額
        result = induce()
        If result = 0 Then Exit Sub

        '輸入誘発額
        result = impinduce()
        If result = 0 Then Exit Sub

        '輸入誘発係数
        Dim coefmat(,) As Double
		Dim wx() As Double
		
		ReDim coefmat(gindustry, gdemand)
		' wx(j) is the column total of xdemand, and wx(gdemand) collects their sum. That sum is
		' the divisor for the totals column, so the grand total is divided by all final demand.
		ReDim wx(gdemand)
		wx(gdemand) = 0
		For j = 0 To gdemand - 1
			wx(j) = 0
			For i = 0 To gindustry - 1
				wx(j) = wx(j) + xdemand(i, j)
			Next 
			wx(gdemand) = wx(gdemand) + wx(j)
		Next 
		
		For i = 0 To gindustry
			For j = 0 To gdemand
				' A final-demand column with zero total yields coefficients of 0. Example:
				' impinduction 30 over a column total of 600 gives 0.05.
				If wx(j) <> 0 Then
					coefmat(i, j) = impinduction(i, j) / wx(j)
				Else
					coefmat(i, j) = 0
				End If
			Next 
		Next 
		
		
		'結果表
		g_resgridrow = gindustry + 1
		g_resgridcol = gdemand + 1
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To gindustry
			For j = 0 To gdemand
				g_resgriddata(i + 1, j + 1) = coefmat(i, j)
			Next 
		Next 
		For i = 0 To gindustry - 1
			g_resgriddata(i + 1, 0) = varname(i)
		Next 
		g_resgriddata(gindustry + 1, 0) = "合計"
		For i = 0 To gdemand - 1
			g_resgriddata(0, i + 1) = demandname(i)
		Next 
		g_resgriddata(0, gdemand + 1) = "最終需要計"
		g_resgridcaption = "輸入誘発係数表"
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		' Coefficients are shown with the "0.000" pattern, while the amount tables use "0.".
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub
		
err_Renamed: 
		MsgBox("処理できません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
End Class
