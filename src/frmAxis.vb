' Applies typed axis ranges to the result graph. Clicking cmdRep copies min, max and tick-width
' text into the shared arrays gs_first, gs_last and gs_width (index 0 for X, 1 for left Y, 2 for
' right Y), checks them, sets label flags on g_frmResultGraph, sets gs_axismode to 1 and repaints
' pctGraph. Any failed check jumps to L1 and shows g_message.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmAxis
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Blank boxes leave the stored values untouched on the next apply.
	''' </summary>
	Private Sub cmdClear1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear1.Click
		txtMin1.Text = ""
		txtMax1.Text = ""
		txtMes1.Text = ""
	End Sub
	
	Private Sub cmdClear2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear2.Click
		txtMin2.Text = ""
		txtMax2.Text = ""
		txtMes2.Text = ""
	End Sub
	
	Private Sub cmdRep_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRep.Click
		On Error GoTo L1
		
		g_message = "軸の設定に問題があります。"
		
		'X軸設定
		If txtMin1.Text <> "" Then gs_first(0) = Val(txtMin1.Text)
		' Val reads the leading number, so "12abc" gives 12 and non-numeric text gives 0.
		If txtMax1.Text <> "" Then gs_last(0) = Val(txtMax1.Text)
		If txtMes1.Text <> "" Then gs_width(0) = Val(txtMes1.Text)
		
		' A stat_scale result of 1 counts as failure; X bounds are pulled inward by 1e-12, while
		' the Y calls shift only the maximum.
		If stat_scale(gs_first(0) + 0.000000000001, gs_last(0) - 0.000000000001) = 1 Then GoTo L1
		' This is assigned after the stat_scale call.
		If txtMes1.Text = "" Then gs_width(0) = gs_div
		If (gs_first(0) <> -9.99999999E+99) And (gs_last(0) <> -9.99999999E+99) Then
			' The margin accepts equal bounds, such as 5 and 5; the check is skipped when either
			' bound is -9.99999999E+99.
			If gs_first(0) > gs_last(0) + 0.000000000001 Then GoTo L1
		End If
		If (gs_width(0) <> -9.99999999E+99) Then
			' A width of 0 passes; only negative widths fail.
			If gs_width(0) + 0.000000000001 < 0 Then GoTo L1
		End If
		
		' Any text other than "左" writes index 2.
		If cmbLR.Text = "左" Then
			'Y軸設定
			If txtMin2.Text <> "" Then gs_first(1) = Val(txtMin2.Text)
			If txtMax2.Text <> "" Then gs_last(1) = Val(txtMax2.Text)
			If txtMes2.Text <> "" Then gs_width(1) = Val(txtMes2.Text)
			
			If stat_scale(gs_first(1), gs_last(1) - 0.000000000001) = 1 Then GoTo L1
			If txtMes2.Text = "" Then gs_width(1) = gs_div
			If (gs_first(1) <> -9.99999999E+99) And (gs_last(1) <> -9.99999999E+99) Then
				If gs_first(1) > gs_last(1) + 0.000000000001 Then GoTo L1
			End If
			If (gs_width(1) <> -9.99999999E+99) Then
				If gs_width(1) + 0.000000000001 < 0 Then GoTo L1
			End If
		Else
			'Y軸設定
			If txtMin2.Text <> "" Then gs_first(2) = Val(txtMin2.Text)
			If txtMax2.Text <> "" Then gs_last(2) = Val(txtMax2.Text)
			If txtMes2.Text <> "" Then gs_width(2) = Val(txtMes2.Text)
			
			If stat_scale(gs_first(2), gs_last(2) - 0.000000000001) = 1 Then GoTo L1
			If txtMes2.Text = "" Then gs_width(2) = gs_div
			If (gs_first(2) <> -9.99999999E+99) And (gs_last(2) <> -9.99999999E+99) Then
				If gs_first(2) > gs_last(2) + 0.000000000001 Then GoTo L1
			End If
			If (gs_width(2) <> -9.99999999E+99) Then
				If gs_width(2) + 0.000000000001 < 0 Then GoTo L1
			End If
		End If
		
		If chkXLabel.Checked Then
			g_frmResultGraph.graph_xlabel = 0
		Else
			g_frmResultGraph.graph_xlabel = 1
		End If
		
		If chkYLabel.Checked Then
			g_frmResultGraph.graph_ylabel = 0
		Else
			g_frmResultGraph.graph_ylabel = 1
		End If
		
		gs_axismode = 1
		g_frmResultGraph.pctGraph.Refresh()
		
		Exit Sub
L1: 
		Call MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub frmAxis_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
		g_frmAxis = Nothing
	End Sub
	
	Private Sub frmAxis_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Top = 25
		Left = 200
		Me.Focus()
		cmdRep.NotifyDefault(True)
		Me.AcceptButton = cmdRep
		
		With cmbLR
			.Items.Clear()
			.Items.Add("左")
			.Items.Add("右")
			.Text = "左"
			' Only graph type 34 lets the user pick the right axis.
			If g_graphtype = 34 Then
				.Enabled = True
			Else
				.Enabled = False
			End If
		End With
		
	End Sub
	
	Private Sub frmAxis_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
		g_frmAxis = Nothing
	End Sub
End Class
