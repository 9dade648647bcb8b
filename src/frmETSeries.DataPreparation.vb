' Windows form of time-series data preparation tools. Each button sets g_message, refreshes the
' shared gs_* arrays through stat_makedata, and builds a result table in the shared g_resgriddata.
' It then replaces any open frmResultGrid with a new one that shows the table. One button fills
' g_resgraphdata for a line graph instead. The panel button builds a lagged dataset in the ts_*
' arrays through set_tsdata. Failures in every handler end in a message box showing whatever
' g_message holds at that moment, so helpers overwrite it to give a more specific text. Text
' comparison and Option Strict Off let string cells be compared and combined as numbers.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Public Class frmETSeries
	Inherits System.Windows.Forms.Form
	
	Private Sub frmETSeries_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.Top = 0
		' Docks the form to the top right of the MDI parent, leaving a 25-pixel margin from its
		' right edge.
		Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25
		
	End Sub
	
	Private Sub frmETSeries_Disposed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Disposed
		
		' Clears the shared reference so that code testing g_frmETSeries sees that the form is
		' gone.
		g_frmETSeries = Nothing
		
	End Sub
	
	Public Sub New()
		MyBase.New()
		
		Me.InitializeComponent()
		' The constructor attaches the form to the MDI parent and shows it, so creating the form
		' with New is all it takes to display it.
		Me.MdiParent = Main.g_frmMDIAnalysis
		Me.Show()
		
	End Sub
	
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		
		
		g_frmSt_Set = New frmSt_Set
		
	End Sub
	
	Private Sub cmdLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLog.Click
		
		On Error GoTo ErrorHandler
		
		Dim i, j, k, ret_flag As Integer
		
		'************************************************************************
		'メッセージを設定
		'************************************************************************
		g_message = "対数変換に問題があります。"
		
		'************************************************************************
		'変数の設定
		'************************************************************************
		ret_flag = stat_makedata(100)
		' A return of 1 from stat_makedata means the shared data could not be prepared, and the
		' handler shows the log-transform message.
		If ret_flag = 1 Then
			GoTo ErrorHandler
		End If
		
		'************************************************************************
		'分析結果の設定
		'************************************************************************
		ReDim g_resgriddata(gs_recnumber(0), gs_varnumber)
		' Row 0 holds the column headers and column 0 holds the record labels, so the data sit at
		' 1..n. For example, 10 records and 3 variables give an 11 by 4 array.
		g_resgridrow = gs_recnumber(0)
		g_resgridcol = gs_varnumber
		
		'項目名の設定
		For j = 0 To gs_varnumber - 1
			' The checkbox chooses base 10 over natural logs, and the header prefix ("log" or
			' "ln") follows the same choice.
			If chkLog10.Checked = True Then
				g_resgriddata(0, j + 1) = "log" & gs_varname(j)
			Else
				g_resgriddata(0, j + 1) = "ln" & gs_varname(j)
			End If
		Next 
		
		'レコードラベルの設定
		For i = 0 To gs_recnumber(0) - 1
			g_resgriddata(i + 1, 0) = gs_recname1(i)
			
			'値の設定
			For j = 0 To gs_varnumber - 1
				' Blank, non-numeric and non-positive cells are left blank because their logarithm
				' is undefined. IsNumeric is tested before the <= 0 comparison, so the late-bound
				' conversion is never applied to text.
				If (gs_data(i, j) = "") Then
					g_resgriddata(i + 1, j + 1) = ""
				ElseIf (IsNumeric(gs_data(i, j)) = False) Then 
					g_resgriddata(i + 1, j + 1) = ""
				ElseIf gs_data(i, j) <= 0 Then 
					g_resgriddata(i + 1, j + 1) = ""
				Else
					If chkLog10.Checked = True Then
						' For example, a cell of 100 gives 2 in base 10 and about 4.6052 as a
						' natural log.
						g_resgriddata(i + 1, j + 1) = Math.Log10(gs_data(i, j))
					Else
						g_resgriddata(i + 1, j + 1) = Math.Log(gs_data(i, j))
					End If
				End If
			Next 
		Next 
		
		'グリッド表示
		g_resgridautodecimal = False
		g_resgridcaption = "対数変換"
		If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		' Passes the data area, starting at row 1 and column 1, with a four-decimal pattern.
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		
	End Sub
	
	Private Sub cmdDiff_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDiff.Click
		
		On Error GoTo ErrorHandler
		
		Dim i, j, k, ret_flag, m As Integer
		
		'************************************************************************
		'メッセージを設定
		'************************************************************************
		g_message = "階差変換に問題があります。"
		
		'************************************************************************
		'変数の設定
		'************************************************************************
		ret_flag = stat_makedata(100)
		If ret_flag = 1 Then
			GoTo ErrorHandler
		End If
		
		'階差
		m = Val(txtDiff.Text)
		
		'************************************************************************
		'分析結果の設定
		'************************************************************************
		ReDim g_resgriddata(gs_recnumber(0), gs_varnumber)
		g_resgridrow = gs_recnumber(0)
		g_resgridcol = gs_varnumber
		
		'項目名の設定
		For j = 0 To gs_varnumber - 1
			' Format with an empty pattern turns m into plain text, so a lag of 1 on variable x
			' gives the header "df1:x".
			g_resgriddata(0, j + 1) = "df" & Format(m, "") & ":" & gs_varname(j)
		Next 
		
		'レコードラベルの設定
		For i = 0 To gs_recnumber(0) - 1
			g_resgriddata(i + 1, 0) = gs_recname1(i)
			
			' The first m rows have no record m steps earlier, so they stay blank, and this test
			' keeps i - m at zero or above. With m = 2, output row 6 (i = 5) holds record 5 minus
			' record 3. An m of 0 gives zero for every numeric cell.
			If i >= m Then
				For j = 0 To gs_varnumber - 1
					If (gs_data(i, j) = "") Or (gs_data(i - m, j) = "") Then
						g_resgriddata(i + 1, j + 1) = ""
					Else
						' Both cells must be numeric before subtracting. With Option Strict Off,
						' the string cells are converted to numbers by the subtraction.
						If (IsNumeric(gs_data(i, j)) = True) And (IsNumeric(gs_data(i - m, j)) = True) Then
							g_resgriddata(i + 1, j + 1) = gs_data(i, j) - gs_data(i - m, j)
						Else
							g_resgriddata(i + 1, j + 1) = ""
						End If
					End If
				Next 
			Else
				For j = 0 To gs_varnumber - 1
					g_resgriddata(i + 1, j + 1) = ""
				Next 
			End If
		Next 
		
		'グリッド表示
		g_resgridautodecimal = False
		g_resgridcaption = "階差変換"
		If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		
	End Sub
	
	Private Sub cmdDataRev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDataRev.Click
		
		On Error GoTo ErrorHandler
		
		Dim i, j, k, ret_flag As Integer
		
		'************************************************************************
		'メッセージを設定
		'************************************************************************
		g_message = "データの逆順化に問題があります。"
		
		'************************************************************************
		'変数の設定
		'************************************************************************
		ret_flag = stat_makedata(100)
		If ret_flag = 1 Then
			GoTo ErrorHandler
		End If
		
		'************************************************************************
		'分析結果の設定
		'************************************************************************
		ReDim g_resgriddata(gs_recnumber(0), gs_varnumber)
		g_resgridrow = gs_recnumber(0)
		g_resgridcol = gs_varnumber
		
		'項目名の設定
		For j = 0 To gs_varnumber - 1
			g_resgriddata(0, j + 1) = gs_varname(j)
		Next 
		
		'レコードラベルの設定
		For i = 0 To gs_recnumber(0) - 1
			' Output row i takes source record n-1-i. For example, with n = 5 the first output row
			' (i = 0) gets record 4 and its label. Values are copied as they are, blanks included.
			g_resgriddata(i + 1, 0) = gs_recname1(gs_recnumber(0) - i - 1)
			
			'値の設定
			For j = 0 To gs_varnumber - 1
				g_resgriddata(i + 1, j + 1) = gs_data(gs_recnumber(0) - i - 1, j)
			Next 
		Next 
		
		'グリッド表示
		g_resgridautodecimal = False
		g_resgridcaption = "データの逆順化"
		If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		
	End Sub
	
	Private Sub Button4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button4.Click
		
		On Error GoTo ErrorHandler
		
		Dim ret_flag As Integer
		
		'************************************************************************
		'メッセージを設定
		'************************************************************************
		g_message = "グラフ描画に問題があります。"
		
		'************************************************************************
		'変数の設定
		'************************************************************************
		ret_flag = stat_makedata(100)
		' The data must be prepared before rep_line reads the gs_* arrays, and either step
		' returning 1 ends in the current g_message.
		If ret_flag = 1 Then
			GoTo ErrorHandler
		End If
		
		'************************************************************************
		'折れ線グラフ
		'************************************************************************
		ret_flag = rep_line()
		If ret_flag = 1 Then
			GoTo ErrorHandler
		End If
		
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		
	End Sub
	
	
	''' <summary>
	''' Lays out g_resgraphdata the same way as the grid, with headers in row 0, labels in column 0
	''' and values from 1. Graph type 7 is selected, and a fresh frmResultGraph is created and
	''' repainted. Returns 0 on success. On a runtime error it returns 1, and g_message keeps its
	''' rep_line text so the caller can show it.
	''' </summary>
	Private Function rep_line() As Integer
		
		Dim j, k, m1, m2 As Integer
		
		On Error GoTo ErrorHandler
		
		g_message = "問題が発生しました。(rep_line)"
		
		'------------------------------------------------------
		' データを作成
		'------------------------------------------------------
		g_resgraphcaption = "折れ線グラフ"
		g_graphtype = 7
		
		ReDim g_resgraphdata(gs_recnumber(0), gs_varnumber)
		g_resgraphrow = gs_recnumber(0)
		g_resgraphcol = gs_varnumber
		
		'項目名の設定
		For j = 1 To g_resgraphcol
			g_resgraphdata(0, j) = gs_varname(j - 1)
		Next 
		
		'レコードラベルの設定
		m1 = Val(txtMFirst.Text)
		m2 = Val(txtMDev.Text)
		For j = 1 To g_resgraphrow 
			' Only every m2-th record gets an axis label, counting from the 1-based position m1.
			' With m1 = 1 and m2 = 5, labels appear at 1, 6 and 11. An m2 of 0 (a blank field)
			' gives no labels.
			If m2 <> 0 AndAlso ((j - m1) >= 0) AndAlso (((j - m1) Mod m2) = 0) Then
				g_resgraphdata(j, 0) = gs_recname1(j - 1)
			End If
		Next 
		
		'値の設定
		For j = 1 To g_resgraphrow 
			For k = 1 To g_resgraphcol
				' Blank cells are stored as empty strings, and all other cells are copied
				' unconverted.
				If gs_data(j - 1, k - 1) = "" Then
					g_resgraphdata(j, k) = ""
				Else
					g_resgraphdata(j, k) = gs_data(j - 1, k - 1)
				End If
			Next 
		Next 
		
		'------------------------------------------------------
		' グラフを描画
		'------------------------------------------------------
		If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
		g_frmResultGraph = New frmResultGraph
		' graph_point is reset before Refresh forces pctGraph to repaint with the new data.
		g_frmResultGraph.graph_point = 0
		g_frmResultGraph.pctGraph.Refresh()
		
		rep_line = 0
		Exit Function
		
ErrorHandler: 
		rep_line = 1
	End Function
	
	Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
		
		On Error GoTo ErrorHandler
		
		Dim i, j, k, ret_flag As Integer
		
		'************************************************************************
		'メッセージを設定
		'************************************************************************
		g_message = "変数再設定に問題があります。"
		
		'************************************************************************
		'時系列回帰モデルを再設定します。
		'************************************************************************
		ts_maxlag = Val(txtMaxLag.Text)
		
		'************************************************************************
		'変数の再設定
		'************************************************************************
		
		ret_flag = stat_makedata(100)
		' ts_maxlag is already stored from the text box before the data are prepared, even if this
		' step then fails.
		If ret_flag = 1 Then
			GoTo ErrorHandler
		End If
		
		'変数の再設定
		g_stResetMode = 0
		' The reset mode is set before frmStReset is constructed, so it is already in place when
		' the new form starts.
		If IsNothing(g_frmStReset) = False Then g_frmStReset.Dispose()
		g_frmStReset = New frmStReset
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		
	End Sub
	
	''' <summary>
	''' Builds the lagged regression dataset. Column j is variable ts_var(j) shifted back by
	''' ts_lag(j) records, and the first msft records are dropped so every lag has a source row.
	''' Returns 0 on success or 1 with g_message set. A lag larger than the max lag drives the
	''' source index below zero and ends in the error handler.
	''' </summary>
	Private Function set_tsdata() As Integer
		
		Dim i, j, k, m, msft As Integer
		
		On Error GoTo ErrorHandler
		
		'************************************************************************
		'regression変数
		'************************************************************************
		ts_varnumber = ts_nvar
		'regression標本数
		msft = Val(txtMaxLag.Text)
		' For example, 20 records with a max lag of 3 leave 17 rows.
		ts_recnumber = gs_recnumber(0) - msft
		
		'ラベル
		ReDim ts_varname(ts_varnumber - 1)
		ReDim ts_recname(ts_recnumber - 1)
		For j = 0 To ts_varnumber - 1
			If ts_lag(j) = 0 Then
				ts_varname(j) = gs_varname(ts_var(j))
			Else
				' A lagged column is named with its lag as a suffix, so x at lag 2 becomes "x_2".
				ts_varname(j) = gs_varname(ts_var(j)) & "_" & Format(ts_lag(j), "")
			End If
		Next 
		For i = 0 To ts_recnumber - 1
			' Labels are shifted by the max lag, so output row 0 carries the label of record msft.
			ts_recname(i) = gs_recname1(i + msft)
		Next 
		
		'データの設定
		ReDim ts_data(ts_recnumber - 1, ts_varnumber - 1)
		k = 0
		For j = 0 To ts_varnumber - 1
			For i = 0 To ts_recnumber - 1
				' Output row i reads record i + msft - lag. With msft = 2, a lag of 1 reads record
				' 1 for row 0, and a lag of 0 reads record 2.
				If gs_data(i - ts_lag(j) + msft, ts_var(j)) = "" Then
					g_message = "この分析はデータに空欄があると使えません。(set_tsdata)"
					' Returning directly skips the error handler, so this blank-cell message
					' reaches the caller instead of the generic one.
					Return 1
				End If
				ts_data(i, j) = gs_data(i - ts_lag(j) + msft, ts_var(j))
			Next 
		Next 
		
		Return 0
		
ErrorHandler: 
		' Runtime errors, such as an index out of range, replace the message with a generic
		' time-series setup text.
		set_tsdata = 1
		g_message = "時系列データの設定に問題があります。(set_tsdata)"
		
	End Function
	
	Private Sub cmdPanel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPanel.Click
		
		On Error GoTo ErrorHandler
		
		Dim i, j, k, ret_flag As Integer
		
		'************************************************************************
		'メッセージを設定
		'************************************************************************
		g_message = "パネルデータの出力に問題があります。"
		
		'************************************************************************
		'データ
		'************************************************************************
		
		ret_flag = set_tsdata
		' stat_makedata is not called here, so the gs_* arrays are used as left by the last button
		' that prepared them.
		If ret_flag = 1 Then
			GoTo ErrorHandler
		End If
		
		'************************************************************************
		'regression結果の設定
		'************************************************************************
		ReDim g_resgriddata(ts_recnumber, ts_varnumber)
		' Uses the same layout as the other grids, with headers in row 0 and labels in column 0,
		' sized from the lag-trimmed record count.
		g_resgridrow = ts_recnumber
		g_resgridcol = ts_varnumber
		
		'項目名の設定
		For j = 0 To ts_varnumber - 1
			g_resgriddata(0, j + 1) = ts_varname(j)
		Next 
		
		'レコードラベルの設定
		For i = 0 To ts_recnumber - 1
			g_resgriddata(i + 1, 0) = ts_recname(i)
		Next 
		
		'値の設定
		For i = 0 To ts_recnumber - 1
			For j = 0 To ts_varnumber - 1
				g_resgriddata(i + 1, j + 1) = ts_data(i, j)
			Next 
		Next 
		
		'グリッド表示
		g_resgridautodecimal = False
		g_resgridcaption = "パネルデータ"
		If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		
	End Sub
End Class
