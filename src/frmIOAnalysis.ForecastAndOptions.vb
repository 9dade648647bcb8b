' Runs input–output forecasts from two tables read in turn, a base table and a comparison table,
' and links the option controls and text boxes of the form to shared settings. Each button handler
' first validates, then loads page 1 and copies the shared arrays filled by setdata and
' inputmatrix into base copies. It then loads page 2 into comparison copies, because the second
' load overwrites the same shared arrays. RSVector then supplies row and column factors that
' rescale the comparison coefficients toward a future point. The option and text handlers only
' store choices in g_boolean, g_integer and g_string.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmIOAnalysis
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Forecasts gross output per industry in three steps: the comparison coefficients are
	''' projected forward, final demand is extrapolated linearly, and the projected demand is
	''' multiplied by leon after leontief1 has run on the projected adata. Each helper returns 0 on
	''' failure, and the handler then stops at once, leaving copies already made as they were.
	''' </summary>
	Public Sub cmdForecast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdForecast.Click
		Dim itemp, jtemp, n As System.Int32
		Dim forecast As Double
		Dim et(), pt1(), gt1(), gt2() As Double
		Dim w As Double
		
		'チェック
		n = check()
		If n = 0 Then
			Exit Sub
		End If
		
		'基準産業連関表の入力
		n = setpage(1)
		If n = 0 Then
			Exit Sub
		End If
		n = setdata()
		If n = 0 Then
			Exit Sub
		End If
		n = inputmatrix()
		If n = 0 Then
			Exit Sub
		End If
		
		
		' The base table must be copied out now, since the second setpage/setdata/inputmatrix pass
		' refills xtotal, xdemand and adata.
		ReDim xdemand12(gindustry - 1, tdemand - 1)
		ReDim xtotal1(gindustry - 1)
		ReDim adata1(gindustry - 1, gindustry - 1)
		For itemp = 0 To gindustry - 1
			xtotal1(itemp) = xtotal(itemp)
			For jtemp = 0 To tdemand - 1
				xdemand12(itemp, jtemp) = xdemand(itemp, jtemp)
			Next jtemp
			For jtemp = 0 To gindustry - 1
				adata1(itemp, jtemp) = adata(itemp, jtemp)
			Next jtemp
		Next itemp
		
		'比較産業連関表の入力
		n = setpage(2)
		If n = 0 Then
			Exit Sub
		End If
		n = setdata()
		If n = 0 Then
			Exit Sub
		End If
		n = inputmatrix()
		If n = 0 Then
			Exit Sub
		End If
		
		' These are the comparison copies; adata2 stays unchanged so the projection below can
		' overwrite adata with scaled values.
		ReDim xdata2(gindustry - 1, gindustry - 1)
		ReDim xdemand22(gindustry - 1, tdemand - 1)
		ReDim xtotal2(gindustry - 1)
		ReDim adata2(gindustry - 1, gindustry - 1)
		For itemp = 0 To gindustry - 1
			xtotal2(itemp) = xtotal(itemp)
			For jtemp = 0 To tdemand - 1
				xdemand22(itemp, jtemp) = xdemand(itemp, jtemp)
			Next jtemp
			For jtemp = 0 To gindustry - 1
				xdata2(itemp, jtemp) = xdata(itemp, jtemp)
				adata2(itemp, jtemp) = adata(itemp, jtemp)
			Next jtemp
		Next itemp
		
		n = RSVector()
		If n = 0 Then
			Exit Sub
		End If
		' Val("") yields 0, so the empty check after it is what reports a missing target; a
		' nonempty entry that is not a number still passes as 0.
		forecast = Val(txtFuture.Text)
		If txtFuture.Text = "" Then
			MsgBox("求める時点を入力して下さい。", MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		' The factors are raised to the horizon in place, so rvec and svec hold the powered values
		' afterwards, and a later run needs RSVector to refill them. For example, r = 1.02 and
		' forecast = 3 gives about 1.0612.
		For itemp = 0 To gindustry - 1
			rvec(itemp) = rvec(itemp) ^ forecast
			svec(itemp) = svec(itemp) ^ forecast
		Next itemp
		
		' Row i is scaled by r_i and column j by s_j, so a(i,j) = a2(i,j)·r_i·s_j. With r_i = 1.1
		' and s_j = 0.9, a coefficient of 0.2 becomes 0.198.
		For itemp = 0 To gindustry - 1
			For jtemp = 0 To gindustry - 1
				adata(itemp, jtemp) = adata2(itemp, jtemp) * rvec(itemp) * svec(jtemp)
			Next jtemp
		Next itemp
		
		n = leontief1()
		If n = 0 Then
			Exit Sub
		End If
		
		ReDim et(gindustry - 1)
		ReDim pt1(gindustry - 1)
		ReDim gt1(gindustry - 1)
		ReDim gt2(gindustry - 1)
		w = Val(txtRange.Text)
		' et sums base final demand and pt1 sums comparison final demand per industry. gt1 adds
		' the base-to-comparison change scaled by forecast/w, with w read from txtRange. For
		' example, et = 100, pt1 = 120, w = 5 and forecast = 10 give 120 + 20·10/5 = 160.
		For itemp = 0 To gindustry - 1
			et(itemp) = 0#
			pt1(itemp) = 0#
			For jtemp = 0 To tdemand - 1
				et(itemp) = et(itemp) + xdemand12(itemp, jtemp)
				pt1(itemp) = pt1(itemp) + xdemand22(itemp, jtemp)
			Next jtemp
			gt1(itemp) = pt1(itemp) + (pt1(itemp) - et(itemp)) * forecast / w
		Next itemp
		' gt2 = leon · gt1, the forecast output of each industry from the extrapolated final
		' demand.
		For itemp = 0 To gindustry - 1
			gt2(itemp) = 0#
			For jtemp = 0 To gindustry - 1
				gt2(itemp) = gt2(itemp) + leon(itemp, jtemp) * gt1(jtemp)
			Next jtemp
		Next itemp
		
		' Row 0 holds headers and column 0 holds industry names, so data fills rows 1..gindustry
		' and columns 1..3: base output, comparison output and the forecast.
		g_resgridrow = gindustry
		g_resgridcol = 3
		ReDim g_resgriddata(gindustry, 3)
		For itemp = 0 To gindustry - 1
			g_resgriddata(itemp + 1, 1) = xtotal1(itemp)
			g_resgriddata(itemp + 1, 2) = xtotal2(itemp)
			g_resgriddata(itemp + 1, 3) = gt2(itemp)
		Next itemp
		For itemp = 0 To gindustry - 1
			g_resgriddata(itemp + 1, 0) = varname(itemp)
			g_resgriddata(0, 1) = "基準時点"
			g_resgriddata(0, 2) = "比較時点"
			g_resgriddata(0, 3) = "予測時点"
		Next itemp
		
		' A previous result grid window, if any, is disposed and replaced by a new one after the
		' g_resgrid values are set.
		g_resgridcaption = "生産量の予測" & Format(forecast, "") & "年後"
		If IsNothing(g_frmResultGrid) = False Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.")
	End Sub
	
	''' <summary>
	''' Shows the projected coefficient matrix as a graph instead of forecasting output. Loading and
	''' scaling follow cmdForecast_Click, but the horizon is converted to an integer and 0 counts as
	''' missing.
	''' </summary>
	Public Sub cmdFMGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFMGraph.Click
		Dim itemp, jtemp, n, temanum As System.Int32
		
		'チェック
		n = check()
		If n = 0 Then
			Exit Sub
		End If
		'基準産業連関表の入力
		n = setpage(1)
		If n = 0 Then
			Exit Sub
		End If
		n = setdata()
		If n = 0 Then
			Exit Sub
		End If
		n = inputmatrix()
		If n = 0 Then
			Exit Sub
		End If
		
		ReDim adata1(gindustry - 1, gindustry - 1)
		For itemp = 0 To gindustry - 1
			For jtemp = 0 To gindustry - 1
				adata1(itemp, jtemp) = adata(itemp, jtemp)
			Next jtemp
		Next itemp
		
		'比較産業連関表の入力
		n = setpage(2)
		If n = 0 Then
			Exit Sub
		End If
		n = setdata()
		If n = 0 Then
			Exit Sub
		End If
		n = inputmatrix()
		If n = 0 Then
			Exit Sub
		End If
		
		ReDim xdata2(gindustry - 1, gindustry - 1)
		ReDim xtotal2(gindustry - 1)
		ReDim adata2(gindustry - 1, gindustry - 1)
		For itemp = 0 To gindustry - 1
			For jtemp = 0 To gindustry - 1
				xdata2(itemp, jtemp) = xdata(itemp, jtemp)
				adata2(itemp, jtemp) = adata(itemp, jtemp)
			Next jtemp
			xtotal2(itemp) = xtotal(itemp)
		Next itemp
		
		n = RSVector()
		If n = 0 Then
			Exit Sub
		End If
		' CInt rounds the result of Val, so "2.6" gives 3. An empty entry, an entry that is not a
		' number, or a value that rounds to 0 becomes 0 and is rejected.
		temanum = CInt(Val(txtFuture.Text))
		If temanum = 0 Then
			MsgBox("求める時点を入力して下さい。", MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		For itemp = 0 To gindustry - 1
			rvec(itemp) = rvec(itemp) ^ temanum
			svec(itemp) = svec(itemp) ^ temanum
		Next itemp
		
		For itemp = 0 To gindustry - 1
			For jtemp = 0 To gindustry - 1
				adata(itemp, jtemp) = adata2(itemp, jtemp) * rvec(itemp) * svec(jtemp)
			Next jtemp
		Next itemp
		
		g_graphtype = 14 '平面図
		
		g_resgraphrow = gindustry
		g_resgraphcol = gindustry
		
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		' The matrix is stored transposed: graph row i+1, column j+1 holds adata(j, i), so each
		' graph row is one column of adata. Header row 0 is filled on the first pass only.
		For itemp = 0 To g_resgraphrow - 1
			g_resgraphdata(itemp + 1, 0) = varname(itemp)
			For jtemp = 0 To g_resgraphcol - 1
				If itemp = 0 Then
					g_resgraphdata(0, jtemp + 1) = varname(jtemp)
				End If
				g_resgraphdata(itemp + 1, jtemp + 1) = adata(jtemp, itemp)
			Next jtemp
		Next itemp
		g_resgraphcaption = "投入係数行列"
		If IsNothing(g_frmResultGraph) = False Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
	End Sub
	
	''' <summary>
	''' Starts in the narrow standard layout, placed 25 pixels in from the right edge of the MDI
	''' parent, then calls InitData.
	''' </summary>
	Private Sub frmIOAnalysis_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		expand = 0
		Me.Width = 470
		Me.Top = 25
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
		
		Call InitData()
	End Sub
	
	'OPTION1のクリックイベント
	Private Sub optLeontief1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLeontief1.CheckedChanged
		' The two Leontief options write one shared flag: g_boolean(0) is True for optLeontief1
		' and False for optLeontief2.
		If eventSender.Checked Then
			g_boolean(0) = True
		End If
	End Sub
	'OPTION3のクリックイベント
	Private Sub optLeontief2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLeontief2.CheckedChanged
		If eventSender.Checked Then
			g_boolean(0) = False
		End If
	End Sub
	
	
	'OPTION4のクリックイベント
	Private Sub optTotal1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTotal1.CheckedChanged
		' g_integer(0) records the total option as 0, 1 or 2, and only optTotal2 enables chkTrans.
		If eventSender.Checked Then
			chkTrans.Enabled = False
			optLeontief1.Enabled = True
			optLeontief2.Enabled = True
			g_integer(0) = 0
		End If
	End Sub
	
	
	'OPTION5のクリックイベント
	Private Sub optTotal2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTotal2.CheckedChanged
		If eventSender.Checked Then
			chkTrans.Enabled = True
			' When chkTrans is cleared under optTotal2, optLeontief1 is forced on, which through
			' its own handler sets g_boolean(0) to True, and optLeontief2 is disabled.
			If chkTrans.CheckState = CheckState.Unchecked Then
				'－－－－－－－－ Leontiefの逆行列 ３カ所
				'－－－－－－－－ 誘導生産関数，生産量予測はデフォルトはLeontiefの逆行列
				optLeontief1.Checked = True
				optLeontief2.Enabled = False
			Else
				optLeontief1.Enabled = True
				optLeontief2.Enabled = True
			End If
			g_integer(0) = 1
		End If
	End Sub
	
	
	'OPTION6のクリックイベント
	Private Sub optTotal3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTotal3.CheckedChanged
		If eventSender.Checked Then
			chkTrans.Enabled = False
			optLeontief1.Enabled = True
			optLeontief2.Enabled = True
			g_integer(0) = 2
		End If
	End Sub
	
	
	''' <summary>
	''' Follows the same rule as optTotal2. g_integer(1) gets the CheckState value, which is 0 when
	''' unchecked and 1 when checked.
	''' </summary>
	Private Sub chkTrans_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTrans.CheckStateChanged
		If chkTrans.CheckState = CheckState.Unchecked Then
			'Leontiefの逆行列
			optLeontief1.Checked = True
			optLeontief2.Enabled = False
		Else
			optLeontief1.Enabled = True
			optLeontief2.Enabled = True
		End If
		g_integer(1) = chkTrans.CheckState
	End Sub
	
	
	''' <summary>
	''' Each text box copies its text into a fixed g_string slot, 0 through 7, on every change.
	''' </summary>
	Private Sub txtIndustry_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIndustry.TextChanged
		g_string(0) = txtIndustry.Text
	End Sub
	
	
	Private Sub txtDomDemand_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDomDemand.TextChanged
		g_string(1) = txtDomDemand.Text
	End Sub
	
	
	Private Sub txtExport_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExport.TextChanged
		g_string(2) = txtExport.Text
	End Sub
	
	
	Private Sub txtImport_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtImport.TextChanged
		g_string(3) = txtImport.Text
	End Sub
	
	
	Private Sub txtVImport_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVImport.TextChanged
		g_string(4) = txtVImport.Text
	End Sub
	
	
	Private Sub txtValue_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtValue.TextChanged
		g_string(5) = txtValue.Text
	End Sub
	
	
	Private Sub txtError_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtError.TextChanged
		g_string(6) = txtError.Text
	End Sub
	
	
	Private Sub txtUnit_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUnit.TextChanged
		g_string(7) = txtUnit.Text
	End Sub
	
	
	Private Sub frmIOAnalysis_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
		' Clears the shared reference so it no longer points at a closed form.
		g_frmIOAnalysis = Nothing
	End Sub
	
	
	Private Sub frmIOAnalysis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
		Me.Focus()
	End Sub
	
	
	Private Sub Frame1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Frame1.Enter
		Me.Focus()
	End Sub
	
	
	'******************拡張メニュー****************************************
	Private Sub cmdExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExpand.Click
		'拡張メニューの表示
		If expand = 0 Then
			' Width switches between 704 and 470. Left is recomputed after the width change so the
			' right edge stays 25 pixels in from the right edge of the MDI parent.
			Me.Width = 704
			Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
			cmdExpand.Text = "標準メニュー"
			expand = 1
		Else
			g_frmIOAnalysis.Width = 470
			Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
			cmdExpand.Text = "拡張メニュー"
			expand = 0
		End If
	End Sub
	
End Class
