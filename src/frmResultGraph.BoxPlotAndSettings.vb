' Draws a box-and-whisker chart from the shared graph table and handles the result-graph window's
' menu commands. disp_box reads column names, counts and values from g_resgraphdata, sorts each
' column, derives quartiles and whisker ends, and calls set_yaxis for the vertical scale before
' drawing on gimage. set_yaxis writes yfirst, ylast, ydiv and ynd, and disp_box reads them to
' place ticks and boxes, so it must succeed first. Most menu handlers toggle shared display flags
' and refresh pctGraph so the graph is redrawn. Two others set g_fieldorrecord and g_string(0)
' before creating frmField.
Option Strict Off
Option Explicit On
Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Returns 0 after drawing and 1 when a runtime error, a sort failure or a set_yaxis failure
	''' jumps to L1. Positions are worked out in a fixed layout space (x 150 to 900) and then
	''' multiplied by xratio and yratio.
	''' </summary>
	Private Function disp_box() As Integer
		'ボックス図の描画
		On Error GoTo L1
		Dim i As Integer
		Dim j, jj, k As Integer
		Dim nd(), emax As Integer
		Dim d(,) As Double
		Dim date_() As Double
		Dim dp() As Integer
		Dim box() As Box
		Dim gxmin, gxmax, gxwid As Single
		Dim gymin, gymax As Single
		Dim bxleft, bytop, bxwid, byhei As Single
		Dim gx1, gx2, gy1, gy2 As Single
		Dim dum, dum2 As Double
		Dim temp As String
		Dim dmax, dmin As Double
		Dim sf As System.Drawing.StringFormat
		
		sf = New System.Drawing.StringFormat
		
		' Row 1 of the table holds each column's count, and table columns are 1-based while nd, d
		' and box are 0-based; j ends as the largest count, so d fits the longest column.
		emax = g_resgraphcol
		ReDim nd(emax - 1)
		j = 0
		For i = 0 To g_resgraphcol - 1
			nd(i) = CInt(g_resgraphdata(1, i + 1))
			If nd(i) > j Then j = nd(i)
		Next 
		ReDim d(j - 1, emax - 1)
		For i = 0 To emax - 1
			For j = 0 To nd(i) - 1
				' Data values start at table row 2; cells past a shorter column's count stay
				' unused.
				d(j, i) = CDbl(g_resgraphdata(j + 2, i + 1))
			Next 
		Next 
		ReDim box(emax - 1)
		For i = 0 To emax - 1
			' Box用のデータ準備
			ReDim dp(nd(i) - 1)
			ReDim date_(nd(i) - 1)
			For j = 0 To nd(i) - 1
				date_(j) = d(j, i)
				dp(j) = j
			Next 
			k = Mutil.quick_sort2(0, nd(i) - 1, date_, dp)
			If k = 1 Then GoTo L1
			' After the ascending sort the first and last elements are the column minimum and
			' maximum.
			box(i).dmin = date_(0)
			box(i).dmax = date_(nd(i) - 1)
			box(i).bmed = Stat.stat_quantile(nd(i), date_, 0.5)
			' gs_quantile picks the quartile method: 0 uses stat_quantile_easy with quartile
			' numbers 1 and 3, anything else uses stat_quantile with 0.25 and 0.75; the median
			' always uses stat_quantile.
			If Stat.gs_quantile = 0 Then
				box(i).bmin = Stat.stat_quantile_easy(nd(i), date_, 1)
				box(i).bmax = Stat.stat_quantile_easy(nd(i), date_, 3)
			Else
				box(i).bmin = Stat.stat_quantile(nd(i), date_, 0.25)
				box(i).bmax = Stat.stat_quantile(nd(i), date_, 0.75)
			End If
			
			' If the minimum lies below the fence Q1 - 1.5*IQR, the lower whisker ends at the
			' smallest value at or above the fence. Example: Q1 10, Q3 20 gives fence -5; with
			' values -20, -3, 12 and maximum 30, dum falls from 30 to -3.
			If box(i).dmin < box(i).bmin - 1.5 * (box(i).bmax - box(i).bmin) Then
				box(i).lmin = box(i).bmin - 1.5 * (box(i).bmax - box(i).bmin)
				dum = box(i).dmax
				For j = 0 To nd(i) - 1
					If date_(j) < dum And date_(j) >= box(i).lmin Then dum = date_(j)
				Next 
				box(i).lmin = dum
			Else
				box(i).lmin = box(i).dmin
			End If
			' Same rule upward: with Q1 10 and Q3 20 the fence is 35, and the whisker ends at the
			' largest value not above 35.
			If box(i).dmax > box(i).bmax + 1.5 * (box(i).bmax - box(i).bmin) Then
				box(i).lmax = box(i).bmax + 1.5 * (box(i).bmax - box(i).bmin)
				dum = box(i).dmin
				For j = 0 To nd(i) - 1
					If date_(j) > dum And date_(j) <= box(i).lmax Then dum = date_(j)
				Next 
				box(i).lmax = dum
			Else
				box(i).lmax = box(i).dmax
			End If
		Next 
		'縦軸の描画条件の設定
		dmin = box(0).dmin
		' One range over all columns is passed to set_yaxis, so every box shares a single vertical
		' scale.
		dmax = box(0).dmax
		For i = 0 To emax - 1
			If dmin > box(i).dmin Then dmin = box(i).dmin
			If dmax < box(i).dmax Then dmax = box(i).dmax
		Next 
		j = set_yaxis(dmin, dmax)
		If j = 1 Then GoTo L1
		'縦軸の描画
		gxmin = 150 '横軸始点設定
		gymin = 100 '縦軸始点設定
		gxmax = 900 '横軸終点設定
		gymax = 900 '縦軸終点設定
		' A nonzero graph_xvertical shortens the plot to leave room below it for rotated labels.
		If graph_xvertical = 0 Then
			gymax = 900 '縦軸終点設定
		Else
			gymax = 800 '縦軸終点設定
		End If
		'軸起点，幅，高さの設定
		mygx = gxmin * xratio
		mygy = gymin * yratio
		mygw = (gxmax - gxmin) * xratio
		mygh = (gymax - gymin) * yratio
		'a,b,c,d-xy
		' a,b: 開始位置
		' c,d: 幅，高さ
		'x軸の描画
		gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
		For jj = 0 To ynd
			gx1 = gxmin - 10
			gx2 = gxmin
			dum = yfirst + jj * ydiv
			' yfirst maps to gymax (bottom) and ylast to gymin (top). Example: gymin 100, gymax
			' 900, yfirst 0, ylast 50 and value 10 give 900 - 10/50*800 = 740.
			gy1 = CSng(gymax - (dum - yfirst) / (ylast - yfirst) * (gymax - gymin))
			gy2 = gy1
			'軸起点，幅，高さの設定
			mygx1 = gx1 * xratio
			mygx2 = gx2 * xratio
			mygy1 = gy1 * yratio
			mygy2 = gy2 * yratio
			
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			' The label format comes from the tick step; the text is right-aligned 5 units left of
			' the tick and centred vertically by half the font height.
			temp = Mutil.repdecimal(ydiv)
			 
			temp = Format(dum, temp)
			
			gxwid = CSng(Main.gtextwidth(temp, 9))
			mygx1 = mygx1 - gxwid - 5
			mygy1 = CSng(mygy1 - myfont.Height / 2)
			gimage.DrawString(temp, myfont, mysbrush, mygx1, mygy1)
		Next jj
		
		' mypen is shared, so it is switched back to black once the boxes are drawn.
		mypen.Color = System.Drawing.Color.Blue
		'グラフの描画
		For j = 0 To emax - 1
			' Each column owns a slot of width (gxmax-gxmin)/emax, and the box spans 20% to 80% of
			' it. Example: emax 3 gives slots of 250; box 1 starts at 150+250*1.2 = 450 and is 150
			' wide.
			bxleft = CSng(gxmin + (gxmax - gxmin) / emax * (j + 0.2))
			bxwid = CSng((gxmax - gxmin) / emax * 0.6)
			dum = box(j).bmax
			dum2 = box(j).bmin
			bytop = CSng(gymax - (dum - yfirst) / (ylast - yfirst) * (gymax - gymin))
			' Q3 gives the top edge because larger values sit higher, so the height runs from Q3
			' down to Q1.
			byhei = CSng((dum - dum2) / (ylast - yfirst) * (gymax - gymin))
			mygx = bxleft * xratio
			mygw = bxwid * xratio
			mygy = bytop * yratio
			mygh = byhei * yratio
			'a,b,c,d-xy
			' a,b: 開始位置
			' c,d: 幅，高さ
			gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
			
			gx1 = bxleft
			gx2 = bxleft + bxwid
			dum = box(j).bmed
			gy1 = CSng(gymax - (dum - yfirst) / (ylast - yfirst) * (gymax - gymin))
			gy2 = gy1
			'軸起点，幅，高さの設定
			mygx1 = gx1 * xratio
			mygx2 = gx2 * xratio
			mygy1 = gy1 * yratio
			mygy2 = gy2 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			' Whisker caps span 40% to 60% of the slot.
			gx1 = CSng(gxmin + (gxmax - gxmin) / emax * (j + 0.4))
			gx2 = CSng(gxmin + (gxmax - gxmin) / emax * (j + 0.6))
			dum = box(j).lmax
			gy1 = CSng(gymax - (dum - yfirst) / (ylast - yfirst) * (gymax - gymin))
			gy2 = gy1
			'軸起点，幅，高さの設定
			mygx1 = gx1 * xratio
			mygx2 = gx2 * xratio
			mygy1 = gy1 * yratio
			mygy2 = gy2 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			gx1 = CSng(gxmin + (gxmax - gxmin) / emax * (j + 0.4))
			gx2 = CSng(gxmin + (gxmax - gxmin) / emax * (j + 0.6))
			dum = box(j).lmin
			gy1 = CSng(gymax - (dum - yfirst) / (ylast - yfirst) * (gymax - gymin))
			gy2 = gy1
			'軸起点，幅，高さの設定
			mygx1 = gx1 * xratio
			mygx2 = gx2 * xratio
			mygy1 = gy1 * yratio
			mygy2 = gy2 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			' The vertical whisker lines run at the slot centre, from lmax to Q3 and from Q1 to
			' lmin.
			gx1 = CSng(gxmin + (gxmax - gxmin) / emax * (j + 0.5))
			gx2 = gx1
			dum = box(j).lmax
			dum2 = box(j).bmax
			gy1 = CSng(gymax - (dum - yfirst) / (ylast - yfirst) * (gymax - gymin))
			gy2 = CSng(gymax - (dum2 - yfirst) / (ylast - yfirst) * (gymax - gymin))
			'軸起点，幅，高さの設定
			mygx1 = gx1 * xratio
			mygx2 = gx2 * xratio
			mygy1 = gy1 * yratio
			mygy2 = gy2 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			gx1 = CSng(gxmin + (gxmax - gxmin) / emax * (j + 0.5))
			gx2 = gx1
			dum = box(j).bmin
			dum2 = box(j).lmin
			gy1 = CSng(gymax - (dum - yfirst) / (ylast - yfirst) * (gymax - gymin))
			gy2 = CSng(gymax - (dum2 - yfirst) / (ylast - yfirst) * (gymax - gymin))
			'軸起点，幅，高さの設定
			mygx1 = gx1 * xratio
			mygx2 = gx2 * xratio
			mygy1 = gy1 * yratio
			mygy2 = gy2 * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			
			'はずれ値の描画
			For jj = 0 To nd(j) - 1
				' Values beyond either whisker end are drawn as 2-unit circles, offset by 1 so
				' they centre on the point; the unsorted d is enough because order does not matter
				' here.
				If d(jj, j) < box(j).lmin Or d(jj, j) > box(j).lmax Then
					gx1 = CSng(gxmin + (gxmax - gxmin) / emax * (j + 0.5))
					dum = d(jj, j)
					gy1 = CSng(gymax - (dum - yfirst) / (ylast - yfirst) * (gymax - gymin))
					mygx1 = gx1 * xratio - 1
					mygy1 = gy1 * yratio - 1
					gimage.DrawEllipse(mypen, mygx1, mygy1, 2, 2)
				End If
			Next jj
			'各ボックスのタイトル
			mysbrush.Color = System.Drawing.Color.Black
			' Names come from row 0. graph_xvertical is an angle: 0 centres the label in the slot,
			' below 90 rotates it, 90 up to 91 rotates by 90 and shifts it by half the font
			' height, and larger values use vertical text.
			gxwid = CSng(Main.gtextwidth(CStr(g_resgraphdata(0, j + 1)), 9))
			If graph_xvertical = 0 Then
				mygx1 = (gxmin + (gxmax - gxmin) / emax * j) * xratio + ((gxmax - gxmin) / emax * xratio - gxwid) / 2
				mygy1 = gymax * yratio + 5
				gimage.DrawString(CStr(g_resgraphdata(0, j + 1)), myfont, mysbrush, mygx1, mygy1)
			Else
				If graph_xvertical < 90 Then
					mygx1 = (gxmin + (gxmax - gxmin) / emax * j) * xratio + ((gxmax - gxmin) / emax * xratio - gxwid) / 3
					mygy1 = gymax * yratio + 5
					'gx,gyへ転送
					gimage.TranslateTransform(mygx1, mygy1)
					'回転(時計回り)
					gimage.RotateTransform(CSng(graph_xvertical))
					' ResetTransform afterwards keeps the rotation from affecting later drawing.
					gimage.DrawString(CStr(g_resgraphdata(0, j + 1)), myfont, mysbrush, 0, 0)
					'原点(0,0)へ転送
					gimage.ResetTransform()
				ElseIf graph_xvertical < 91 Then
					mygx1 = CSng((gxmin + (gxmax - gxmin) / emax * j) * xratio + ((gxmax - gxmin) / emax * xratio - gxwid) / 2 + myfont.Height / 2)
					mygy1 = gymax * yratio + 5
					'gx,gyへ転送
					gimage.TranslateTransform(mygx1, mygy1)
					'回転(時計回り)
					gimage.RotateTransform(90)
					gimage.DrawString(CStr(g_resgraphdata(0, j + 1)), myfont, mysbrush, 0, 0)
					'原点(0,0)へ転送
					gimage.ResetTransform()
				Else
					sf.FormatFlags = System.Drawing.StringFormatFlags.DirectionVertical
					mygx1 = CSng((gxmin + (gxmax - gxmin) / emax * j) * xratio + (gxmax - gxmin) / emax * xratio / 2 - myfont.Height / 2)
					mygy1 = gymax * yratio + 5
					gimage.DrawString(CStr(g_resgraphdata(0, j + 1)), myfont, mysbrush, mygx1, mygy1, sf)
				End If
			End If
		Next j
		' mypen and mysbrush are shared with other drawing, so the pen colour is restored.
		mypen.Color = System.Drawing.Color.Black
		sf.Dispose()
		disp_box = 0
		Exit Function
		'エラートラップ

L1: 
		' sf is created on entry, so it normally exists here and is released on every error path.
		If Not sf Is Nothing Then sf.Dispose()
		disp_box = 1
		Exit Function
	End Function
	
	
	''' <summary>
	''' Types 11 and 23 are rejected and type 21 is sent to the legend editor; otherwise mode 2 and
	''' the caption are set before frmField is created.
	''' </summary>
	Public Sub M_E_Field_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Field.Click
		If Main.g_graphtype = 11 Or Main.g_graphtype = 23 Then
			MsgBox("このグラフには無効です。")
			Exit Sub
		End If
		If Main.g_graphtype = 21 Then
			MsgBox("このグラフでは凡例名の変更を利用して下さい。")
			Exit Sub
		End If
		g_fieldorrecord = 2
		g_string(0) = "項目名入力"
		g_frmField = New frmField
	End Sub
	
	''' <summary>
	''' Same flow in mode 3 for data and legend names; types 1, 2, 11 and 23 are rejected.
	''' </summary>
	Public Sub M_E_Note_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Note.Click
		If g_graphtype = 1 Or g_graphtype = 2 Or g_graphtype = 11 Or g_graphtype = 23 Then
			MsgBox("このグラフには無効です。")
			Exit Sub
		End If
		g_fieldorrecord = 3
		g_string(0) = "データ・凡例名入力"
		g_frmField = New frmField
	End Sub
	
	Public Sub M_F_eXit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_eXit.Click
		MyBase.Dispose()
	End Sub
	
	''' <summary>
	''' frmAxis is created first and then its controls are disabled by graph type. The first group
	''' keeps everything enabled; types 4 and 6 also fix axis 2's minimum at "0", and type 10 fixes
	''' axis 1's minimum at "0".
	''' </summary>
	Public Sub M_S_Axis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_S_Axis.Click
		'Set Axis
		g_frmAxis = New frmAxis
		If g_graphtype = 1 Or g_graphtype = 15 Or g_graphtype = 23 Or g_graphtype = 24 Or g_graphtype = 29 Or g_graphtype = 33 Or g_graphtype = 34 Or g_graphtype = 36 Or g_graphtype = 43 Or g_graphtype = 44 Or g_graphtype = 45 Or g_graphtype = 47 Then
		ElseIf g_graphtype = 4 Or g_graphtype = 6 Then 
			g_frmAxis.lblAxis1.Enabled = False
			g_frmAxis.txtMin1.Enabled = False
			g_frmAxis.txtMax1.Enabled = False
			g_frmAxis.txtMes1.Enabled = False
			g_frmAxis.txtMin2.Text = "0"
			g_frmAxis.txtMin2.Enabled = False
		ElseIf g_graphtype = 5 Or g_graphtype = 7 Or g_graphtype = 11 Or g_graphtype = 12 Or g_graphtype = 18 Or g_graphtype = 20 Or g_graphtype = 21 Or g_graphtype = 25 Or g_graphtype = 27 Or g_graphtype = 28 Then 
			g_frmAxis.lblAxis1.Enabled = False
			g_frmAxis.txtMin1.Enabled = False
			g_frmAxis.txtMax1.Enabled = False
			g_frmAxis.txtMes1.Enabled = False
		ElseIf g_graphtype = 9 Or g_graphtype = 22 Then 
			g_frmAxis.lblAxis2.Enabled = False
			g_frmAxis.txtMin2.Enabled = False
			g_frmAxis.txtMax2.Enabled = False
			g_frmAxis.txtMes2.Enabled = False
		ElseIf g_graphtype = 10 Then 
			g_frmAxis.lblAxis2.Enabled = False
			g_frmAxis.txtMin2.Enabled = False
			g_frmAxis.txtMax2.Enabled = False
			g_frmAxis.txtMes2.Enabled = False
			g_frmAxis.txtMin1.Text = "0"
			g_frmAxis.txtMin1.Enabled = False
		ElseIf g_graphtype = 16 Then 
			g_frmAxis.lblAxis2.Enabled = False
			g_frmAxis.txtMin2.Enabled = False
			g_frmAxis.txtMax2.Enabled = False
			g_frmAxis.txtMes2.Enabled = False
		Else
		End If
	End Sub
	
	''' <summary>
	''' The toggle only acts for the listed types; for any other type nothing changes and nothing is
	''' refreshed.
	''' </summary>
	Public Sub M_S_Label_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_S_Label.Click
		'Label表示In
		If g_graphtype = 1 Or g_graphtype = 15 Or g_graphtype = 29 Or g_graphtype = 30 Or g_graphtype = 36 Or g_graphtype = 13 Or g_graphtype = 42 Or g_graphtype = 43 Or g_graphtype = 44 Or g_graphtype = 46 Then
			If graph_label = 0 Then
				graph_label = 1
			Else
				graph_label = 0
			End If
			pctGraph.Refresh()
		Else
		End If
	End Sub

    ''' <summary>
    ''' The title flag toggles for every graph type.
    ''' </summary>
    Private Sub M_S_Title_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_S_Title.Click
        If graph_title = 0 Then
            graph_title = 1
        Else
            graph_title = 0
        End If
        pctGraph.Refresh()
    End Sub

    ''' <summary>
    ''' And binds tighter than Or, so the first term is the range 4 to 7. Turning notes on also
    ''' forces graph_tnotes to 1.
    ''' </summary>
    Public Sub M_S_Notes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_S_Notes.Click
        '注釈の表示
        If g_graphtype >= 4 And g_graphtype <= 7 Or g_graphtype = 8 Or g_graphtype = 9 Or g_graphtype = 10 Or g_graphtype = 11 Or g_graphtype = 12 Or g_graphtype = 13 Or g_graphtype = 15 Or g_graphtype = 26 Or g_graphtype = 27 Or g_graphtype = 32 Or g_graphtype = 33 Or g_graphtype = 34 Or g_graphtype = 38 Or g_graphtype = 40 Or g_graphtype = 36 Or g_graphtype = 42 Or g_graphtype = 43 Or g_graphtype = 44 Or g_graphtype = 45 Or g_graphtype = 47 Then
            If graph_notes = 0 Then
                graph_notes = 1
                graph_tnotes = 1
            Else
                graph_notes = 0
            End If
            pctGraph.Refresh()
        Else
        End If
    End Sub

    ''' <summary>
    ''' graph_tnotes can only be switched off while graph_notes is 1; otherwise it stays at 1.
    ''' </summary>
    Private Sub M_S_TNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_S_TNotes.Click
        If graph_tnotes = 0 Then
            graph_tnotes = 1
        Else
            If graph_notes = 1 Then graph_tnotes = 0
        End If
        pctGraph.Refresh()
    End Sub

	Public Sub M_S_Percent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_S_Percent.Click
		'% Display
		If g_graphtype = 5 Or g_graphtype = 6 Or g_graphtype = 9 Or g_graphtype = 10 Or g_graphtype = 13 Then
			If graph_percent = 0 Then
				graph_percent = 1
			Else
				graph_percent = 0
			End If
			pctGraph.Refresh()
		Else
		End If
	End Sub
	
	''' <summary>
	''' Type 1 has two line modes. Switching off saves the mode in pgraph_regline, and switching on
	''' restores it: mode 2 goes to 0 and then back to 2. Types 15, 29 and 30 toggle between 0 and
	''' 1, and other values are left unchanged.
	''' </summary>
	Public Sub M_S_Reg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_S_Reg.Click
		'回帰直線の表示
		If g_graphtype = 1 Then
			If graph_regline = 1 Then
				pgraph_regline = 1
				graph_regline = 0
			ElseIf graph_regline = 2 Then 
				pgraph_regline = 2
				graph_regline = 0
			ElseIf graph_regline = 0 Then 
				graph_regline = pgraph_regline
			Else
			End If
			g_frmResultGraph.pctGraph.Refresh()
		ElseIf g_graphtype = 15 Or g_graphtype = 29 Or g_graphtype = 30 Then 
			If graph_regline = 1 Then
				graph_regline = 0
			ElseIf graph_regline = 0 Then 
				graph_regline = 1
			Else
			End If
			g_frmResultGraph.pctGraph.Refresh()
		Else
		End If
	End Sub
	
	''' <summary>
	''' -9.99999999E+99 marks an unset value and fails the call. Types 6 and 10 start at zero, and
	''' types other than 7, 12, 16 and 21 stretch the range to include zero. stat_scale supplies
	''' gs_init and gs_div.
	''' </summary>
	Private Function set_yaxis(ByRef dmin As Double, ByRef dmax As Double) As Integer
		'縦軸の設定
		On Error GoTo L1
		Dim yyy, ylast_ As Double
		
		If dmin = -9.99999999E+99 Or dmax = -9.99999999E+99 Then GoTo L1
		If g_graphtype = 6 Or g_graphtype = 10 Then
			dmin = 0
		End If
		If g_graphtype = 7 Or g_graphtype = 12 Or g_graphtype = 16 Or g_graphtype = 21 Then
		Else
			If dmin >= 0 And dmax > 0 Then dmin = 0
			If dmin < 0 And dmax <= 0 Then dmax = 0
		End If
		'入力項目の最大値，最小値，及び，表示軸数決定
		If stat_scale(dmin, dmax) = 1 Then GoTo L1
		ydiv = gs_div
		ylast_ = dmax
		yfirst = gs_init
		'Auto値
		If gs_axismode = 1 Then
			If g_graphtype = 9 Or g_graphtype = 10 Or g_graphtype = 16 Or g_graphtype = 22 Then
				If gs_first(0) <> -9.99999999E+99 Then
					yfirst = gs_first(0)
				End If
				If gs_last(0) <> -9.99999999E+99 Then
					ylast_ = gs_last(0) - 2 * g_err0
				End If
				If gs_width(0) <> -9.99999999E+99 Then
					ydiv = gs_width(0)
				End If
			Else
				If gs_first(1) <> -9.99999999E+99 Then
					yfirst = gs_first(1)
				End If
				If gs_last(1) <> -9.99999999E+99 Then
					ylast_ = gs_last(1) - 2 * g_err0
				End If
				If gs_width(1) <> -9.99999999E+99 Then
					ydiv = gs_width(1)
				End If
			End If
		Else
			If g_graphtype = 9 Or g_graphtype = 10 Or g_graphtype = 16 Or g_graphtype = 22 Then
				gs_first(0) = yfirst
				gs_last(0) = ylast_ - 2 * g_err0
				gs_width(0) = ydiv
			Else
				gs_first(1) = yfirst
				gs_last(1) = ylast_ - 2 * g_err0
				gs_width(1) = ydiv
			End If
		End If
		
		' Steps up from yfirst until ylast_ is passed, with g_err0 as tolerance, so ylast is never
		' below ylast_. Example: yfirst 0, ydiv 10 and ylast_ 35 give ynd 4 and ylast 40.
		ynd = 0
		yyy = yfirst
		Do While ylast_ > yyy - g_err0
			yyy = yyy + ydiv
			ynd = ynd + 1
		Loop 
		
		ylast = yyy
		' Forcing one division keeps ylast - yfirst nonzero for the divisions in disp_box.
		If ynd = 0 Then
			ynd = 1
			ylast = yfirst + ydiv
		End If
		set_yaxis = 0
		Exit Function
		'エラートラップ
		
L1: 
		g_message = "y軸の設定に問題があります。(set_yaxis)"
		set_yaxis = 1
		Exit Function
	End Function
	
	''' <summary>
	''' Measures the widest name in row 0. When that width over xratio is at most 120, gexpx is 800;
	''' otherwise it is 975 minus the width minus 55, so 200 gives 720.
	''' </summary>
	Private Sub set_gexp()
		Dim i As Integer
		Dim maxn As Double
		
		maxn = gtextwidth(CStr(g_resgraphdata(0, 1)), myfont.Size)
		For i = 2 To g_resgraphcol
			If gtextwidth(CStr(g_resgraphdata(0, i)), myfont.Size) > maxn Then
				maxn = gtextwidth(CStr(g_resgraphdata(0, i)), myfont.Size)
			End If
		Next 
		If 975 - maxn / xratio >= 855 Then
			maxn = 800
		Else
			maxn = 975 - maxn / xratio - 55
		End If
		gexpx = maxn
		gexpy = 100
	End Sub
	
	''' <summary>
	''' Uses the raw widest name width, not divided by xratio: up to 70 gives 760, otherwise 890 -
	''' 1.8*width, so 100 gives 710.
	''' </summary>
	Private Sub set_gleft()
		Dim i As Integer
		Dim maxn As Double
		
		maxn = gtextwidth(CStr(g_resgraphdata(0, 1)), myfont.Size)
		For i = 2 To g_resgraphcol
			If gtextwidth(CStr(g_resgraphdata(0, i)), myfont.Size) > maxn Then
				maxn = gtextwidth(CStr(g_resgraphdata(0, i)), myfont.Size)
			End If
		Next 
		If maxn <= 70 Then
			maxn = 760
		Else
			maxn = 890 - maxn * 1.8
		End If
		gexpx = maxn
		gexpy = 100
	End Sub
	
	''' <summary>
	''' On a tie x1 is returned.
	''' </summary>
	Private Function gmin(ByVal x1 As Double, ByVal x2 As Double) As Double
		If x1 <= x2 Then
			gmin = x1
		Else
			gmin = x2
		End If
	End Function
	
	''' <summary>
	''' Clicking the form or the picture box gives the form focus.
	''' </summary>
	Private Sub frmResultGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
		Me.Focus()
	End Sub
	
	Private Sub pctGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctGraph.Click
		Me.Focus()
	End Sub
	
	''' <summary>
	''' Copies the whole graph table, including row 0 and column 0, into the grid table with the
	''' same bounds. Any open result grid is disposed before a new one is created, and any error
	''' shows a message instead.
	''' </summary>
	Private Sub M_E_Data_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_E_Data.Click
        On Error GoTo L0
        Dim i, j As Integer
        g_resgridrow = g_resgraphrow
        g_resgridcol = g_resgraphcol
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To g_resgridrow
            For j = 0 To g_resgridcol
                g_resgriddata(i, j) = g_resgraphdata(i, j)
            Next j
        Next i
        g_resgridcaption = "グラフデータ"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        Exit Sub
L0:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub
End Class
