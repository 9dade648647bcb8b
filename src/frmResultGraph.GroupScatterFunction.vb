' Draws grouped scatter plots onto the form's shared gimage surface, in a 1000-by-1000 logical
' space that xratio and yratio scale to device units. Each row of g_resgraphdata holds a label in
' column 0, a group name in column 1 and x and y values in columns 2 and 3. disp_mscat_func builds
' a sorted list of distinct groups and fits axis scales with stat_scale plus optional user limits.
' It then draws the grid, axes, ticks, points, labels, cluster centres, function curves, legend
' and caption, in that order. disp_mscat_cranim instead uses fixed symmetric ranges chosen by
' graph_integer and two fixed categories. Both share the mypen, mybrush and myfont fields, and
' return 0 on success or 1 with g_message set.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	

	''' <summary>
	''' Returns 1 if str_bubble_sort or stat_scale reports failure, or on any runtime error, and 0
	''' otherwise. As a side effect it overwrites gs_first, gs_last and gs_width with the axes it
	''' drew, and clears graph_comment once the caption is drawn.
	''' </summary>
	Private Function disp_mscat_func() As Integer
		On Error GoTo ERR1
		
		Dim i, j, k, nrow As Integer
		Dim mystr, mystr1 As String
		Dim flag, mcol, mrow As Integer
		Dim j1, iy As Integer
		Dim ix As String
		Dim m_bexp, half_h As Double
		Dim col1 As Integer
		Dim x, y, yy As Double
		' Slots 0 to g_resgraphrow leave room for every row to be a distinct group, plus one extra
		' slot for the "@" entry.
		Dim str_comment(g_resgraphrow) As String
		Dim nlab As Integer
		
		nrow = 0
		' Seeds slot 0 with the first group name that is not "@", so the de-duplication loop below
		' can start with nrow = 1.
		For i = 0 To g_resgraphrow - 1
			If CStr(g_resgraphdata(i + 1, 1)) <> "@" Then
				str_comment(0) = CStr(g_resgraphdata(i + 1, 1))
				Exit For
			End If
		Next 
		
		nlab = 0
		nrow = 1
		
		'コメントの作成
		
		For i = 1 To g_resgraphrow
			flag = 0
			For j = 0 To nrow - 1
				' Option Compare Text makes this comparison case-insensitive, so group names that
				' differ only in case merge into one group.
				If CStr(g_resgraphdata(i, 1)) = str_comment(j) Then
					flag = 1
					Exit For
				End If
			Next 
			' "@" is never added as an ordinary group; it only sets nlab, so it is appended once
			' after all named groups. For example, rows B, @, A, B give the list B, A, @ before
			' sorting.
			If flag = 0 And CStr(g_resgraphdata(i, 1)) <> "@" Then
				str_comment(nrow) = CStr(g_resgraphdata(i, 1))
				nrow = nrow + 1
			ElseIf flag = 0 And CStr(g_resgraphdata(i, 1)) = "@" Then 
				nlab = 1
			End If
		Next 
		If nlab = 1 Then
			' Trims the array to exactly nrow entries so that the sort, the index mapping and the
			' legend see no empty slots.
			ReDim Preserve str_comment(nrow)
			str_comment(nrow) = "@"
			nrow = nrow + 1
		Else
			ReDim Preserve str_comment(nrow - 1)
		End If
		
		Dim str_comment1() As String
		ReDim str_comment1(nrow - 1)
		Dim ord() As Integer
		ReDim ord(nrow - 1)
		For i = 0 To nrow - 1
			str_comment1(i) = str_comment(i)
		Next 
		' Sorting happens on a copy, which is then copied back. Group numbers, and with them
		' colours and markers, therefore follow sorted order rather than first appearance.
		j = str_bubble_sort(nrow, str_comment1, ord, 0)
		If j = 1 Then
			GoTo ERR1
		End If
		For i = 0 To nrow - 1
			str_comment(i) = str_comment1(i)
		Next 
		
		Dim indx() As Integer
		ReDim indx(g_resgraphrow - 1)
		
		'散布図の項目インデックスの対応付け
		For i = 1 To g_resgraphrow
			For j = 0 To nrow - 1
				If CStr(g_resgraphdata(i, 1)) = str_comment(j) Then
					indx(i - 1) = j
					Exit For
				End If
			Next 
		Next 
		
		
		'軸範囲の決定
		Dim val_max(1) As Double
		Dim val_min(1) As Double
		
		' k = 0 scans column 2 (x) and k = 1 scans column 3 (y) for the raw data range.
		For k = 0 To 1
			val_max(k) = CDbl(g_resgraphdata(1, k + 2))
			val_min(k) = CDbl(g_resgraphdata(1, k + 2))
			For i = 2 To g_resgraphrow
				If val_max(k) < g_resgraphdata(i, k + 2) Then
					val_max(k) = CDbl(g_resgraphdata(i, k + 2))
				End If
				If val_min(k) > g_resgraphdata(i, k + 2) Then
					val_min(k) = CDbl(g_resgraphdata(i, k + 2))
				End If
			Next 
		Next 
		Dim min_value(1) As Double
		Dim max_value(1) As Double
		Dim div_value(1) As Double
		Dim num_of_divisions(1) As Integer
		Dim end_value(1) As Double
		Dim indx_x As Integer
		Dim indx_y As Integer
		Dim start_y As Double
		
		'軸の分割数、最小・最大値、目盛の増分を決定
		'gs_axismode=1ならユーザーの指定にしたがって分割
		For k = 0 To 1
			' stat_scale turns the data range into a start value gs_init and a tick step gs_div; a
			' result of 1 aborts drawing.
			flag = stat_scale(val_min(k), val_max(k))
			If flag = 1 Then
				GoTo ERR1
			End If
			
			min_value(k) = gs_init
			div_value(k) = gs_div
			end_value(k) = val_max(k)
			
			' -9.99999999E+99 marks a limit the user left unset, so start, step and end can each
			' be overridden independently. The user end is pulled just below gs_last before the
			' division count below tests it.
			If (gs_axismode = 1) Then
				If (gs_first(k) <> -9.99999999E+99) Then
					min_value(k) = gs_first(k)
				End If
				If (gs_width(k) <> -9.99999999E+99) Then
					div_value(k) = gs_width(k)
				End If
				If (gs_last(k) <> -9.99999999E+99) Then
					end_value(k) = gs_last(k) - 0.000000000002
				End If
			End If
			
			' Steps from the start value by the tick step until the end value is passed. max_value
			' becomes the first tick at or beyond the end. Example: start 0, step 2, end 7 gives
			' ticks 2, 4, 6, 8, so there are 4 divisions and max_value is 8.
			num_of_divisions(k) = 0
			y = min_value(k)
			Do While (end_value(k) - y + g_err0 > 0#)
				y = y + div_value(k)
				num_of_divisions(k) = num_of_divisions(k) + 1
			Loop 
			yy = y
			max_value(k) = yy
		Next 
		
		'決定した軸範囲をstat_gsに戻す
		
        For k = 0 To 1
            ' The axes actually drawn replace any user settings, so later readers of gs_first,
            ' gs_last and gs_width see the final scale.
            gs_first(k) = min_value(k)
            gs_last(k) = max_value(k)
            gs_width(k) = div_value(k)
        Next k

        '軸の作成
        Dim axis_point(1) As Double
        Dim axis_indx(1) As Integer

        '縦軸の描画
        If min_value(0) >= 0 Then
            axis_point(0) = 100
            axis_indx(0) = 0
        ElseIf max_value(0) <= 0 Then
            axis_point(0) = 850
            axis_indx(0) = num_of_divisions(0)
        Else
            axis_point(0) = 100 + (750 / num_of_divisions(0)) * (-min_value(0)) / div_value(0)
            axis_indx(0) = Int(-min_value(0) / div_value(0) + g_err0)
        End If

        '横軸の描画
        If min_value(1) >= 0 Then
            axis_point(1) = 100
            axis_indx(1) = 0
        ElseIf max_value(1) <= 0 Then
            axis_point(1) = 900
            axis_indx(1) = num_of_divisions(1)
        Else
            axis_point(1) = 100 + (800 / num_of_divisions(1)) * (-min_value(1)) / div_value(1)
            axis_indx(1) = Int(-min_value(1) / div_value(1) + g_err0)
        End If

        axis_point(1) = 1000 - axis_point(1)
        '副軸の描画
        If graph_subaxis = 1 Then

            mypen.Color = Color.LightGray

            '横軸
            For i = 0 To num_of_divisions(0)

                ' Draws a light vertical grid line at each x tick, except the one that coincides
                ' with the vertical axis.
                x = 100 + (i * 750) / num_of_divisions(0)
                If x <> axis_point(0) Then
                    mygx1 = x * xratio
                    mygy1 = 100 * yratio
                    mygx2 = x * xratio
                    mygy2 = 900 * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
            Next

            '縦軸
            For i = 0 To num_of_divisions(1)

                y = 900 - (i * 800) / num_of_divisions(1)
                If y <> axis_point(1) Then
                    mygx1 = 100 * xratio
                    mygy1 = y * yratio
                    mygx2 = 900 * xratio
                    mygy2 = y * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
            Next

            '主軸の描画

        End If

        '縦軸 
        mypen.Color = g_color(0)
        mybrush.Color = g_color(0)

        ' The main axes overshoot the plot band, running from 50 to 900 horizontally and from 50
        ' to 950 vertically.
        mygx1 = 50 * xratio
        mygy1 = axis_point(1) * yratio
        mygx2 = 900 * xratio
        mygy2 = axis_point(1) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        '横軸 
        mygx1 = axis_point(0) * xratio
        mygy1 = 50 * yratio
        mygx2 = axis_point(0) * xratio
        mygy2 = 950 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        '横軸目盛の書き込み
        mystr = repdecimal(div_value(0))
        For i = 0 To num_of_divisions(0)
            x = 100 + (i * 750) / num_of_divisions(0)
            mygx1 = x * xratio
            mygy1 = axis_point(1) * yratio
            mygx2 = x * xratio
            mygy2 = (axis_point(1) + 10) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            mygx = (x + 5) * xratio
            mygy = (axis_point(1) + 15) * yratio
            gimage.DrawString(Format(min_value(0) + div_value(0) * i, mystr), myfont, mybrush, mygx, mygy)

        Next

        mystr = repdecimal(div_value(1))

        '縦軸目盛の書き込み
        For i = 0 To num_of_divisions(1)

            y = 900 - (i * 800) / num_of_divisions(1)
            mygx1 = axis_point(0) * xratio
            mygy1 = y * yratio
            mygx2 = (axis_point(0) - 10) * xratio
            mygy2 = y * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            x = axis_point(0) - 22
            ' Y labels are right-aligned by subtracting their measured text width, and centred on
            ' the tick with half the font height. The label at axis_indx(1), where the horizontal
            ' axis crosses, is skipped so it does not sit on that axis.
            m_bexp = gtextwidth(Format(min_value(1) + div_value(1) * i, mystr), myfont.Size)
            half_h = myfont.Height / 2

            If i <> axis_indx(1) Then
                mygx = x * xratio - m_bexp
                mygy = y * yratio - half_h
                gimage.DrawString(Format(min_value(1) + div_value(1) * i, mystr), myfont, mybrush, mygx, mygy)
            End If
        Next


        '散布図の描画
        '項目ごとの最大値、最小値の決定

        'グラフの色の設定

        '点のプロット
        Dim max_val(nrow - 1) As Double
        Dim min_val(nrow - 1) As Double

        For i = 0 To nrow - 1
            max_val(i) = -9.99999999E+99
            min_val(i) = 9.99999999E+99
        Next

        For i = 0 To g_resgraphrow - 1

            If max_val(indx(i)) < g_resgraphdata(i + 1, 2) Then
                max_val(indx(i)) = CDbl(g_resgraphdata(i + 1, 2))
            End If

            If min_val(indx(i)) > g_resgraphdata(i + 1, 2) Then
                min_val(indx(i)) = CDbl(g_resgraphdata(i + 1, 2))
            End If

            ' Colours cycle every 16 groups, so group 16 reuses the colour of group 0.
            mybrush.Color = gr_color(indx(i) Mod 16)
            mypen.Color = gr_color(indx(i) Mod 16)

            ' Maps data to the plot box: x runs from min to max over 100 to 850, and y over 900 to
            ' 100. Example: x range 0 to 8 puts x = 4 at 100 + 0.5 × 750 = 475.
            x = 100 + (g_resgraphdata(i + 1, 2) - min_value(0)) / (max_value(0) - min_value(0)) * 750
            y = 900 - (g_resgraphdata(i + 1, 3) - min_value(1)) / (max_value(1) - min_value(1)) * 800

            ' Rows whose label starts with "#" are neither plotted nor labelled, but they still
            ' count toward the axis range and the group list.
            If SLeft(CStr(g_resgraphdata(i + 1, 0)), 1) <> "#" Then
                ' With shepard = 1, group 0 is drawn with marker 0 and every other group with
                ' marker 5; otherwise the group number itself selects the marker.
                If shepard = 1 Then
                    If indx(i) = 0 Then
                        plotpoint(0, x * xratio, y * yratio)
                    Else
                        plotpoint(5, x * xratio, y * yratio)
                    End If
                Else
                    plotpoint(indx(i), x * xratio, y * yratio)
                End If
            End If
        Next

        'ラベルの書き込み
        mybrush.Color = g_color(0)

        If graph_label = 1 Then
            For i = 0 To g_resgraphrow - 1

                x = 100 + (g_resgraphdata(i + 1, 2) - min_value(0)) / (max_value(0) - min_value(0)) * 750
                y = 900 - (g_resgraphdata(i + 1, 3) - min_value(1)) / (max_value(1) - min_value(1)) * 800

                ' Labels are offset 3 logical units right and down from their point.
                mygx = (x + 3) * xratio
                mygy = (y + 3) * yratio
                If SLeft(CStr(g_resgraphdata(i + 1, 0)), 1) <> "#" Then
                    gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mybrush, mygx, mygy)
                End If
            Next
        End If

        'クラスター重心の描画
        If g_graphtype = 43 Then

            ' For graph type 43, each of the g_ncluster centres in gs_mean2 (column 0 is x, column
            ' 1 is y) is filled as a circle 10 device units wide. The circle is centred on the
            ' mapped point and does not scale with xratio or yratio.
            For j = 0 To g_ncluster - 1
                mybrush.Color = g_color(4)
                mypen.Color = g_color(4)

                x = 100 + (gs_mean2(j, 0) - min_value(0)) / (max_value(0) - min_value(0)) * 750
                y = 900 - (gs_mean2(j, 1) - min_value(1)) / (max_value(1) - min_value(1)) * 800
                mygx = x * xratio
                mygy = y * yratio
                gimage.FillEllipse(mybrush, mygx - 5, mygy - 5, 10, 10)
            Next

        End If


        'グラフの図形の描画
        Dim expr(0) As String
        Dim ncomp As Integer
        Dim expr1 As String

        ' Each function string has its whitespace removed, is uppercased and passed through
        ' set_expr. The leading space added here lets a space-bounded search also match at the
        ' start of the string.
        If graph_nfunc > 0 Then

            ncomp = graph_nfunc
            '入力文字列を配列にセット
            ReDim expr(ncomp - 1)
            For i = 0 To ncomp - 1
                mystr = graph_sfunc(i)
                '空白、タブを削除する	
                mystr = DelSpace(mystr)

                '大文字に統一する
                mystr = UCase(mystr)
                expr(i) = " " & set_expr(mystr)
            Next
        End If

        Dim mytmp As Double
        Dim val As Double
        Dim x1, yy1, x2, y2 As Double
        '線の色の設定
        mypen.Color = g_color(0)

        ' ncomp stays at its default of 0 when graph_nfunc is not positive, so no curves are
        ' drawn.
        If ncomp > 0 Then

            '数式をすべての点に対して描画
            mytmp = (max_value(0) - min_value(0)) / 50

            ' Each curve is evaluated at 51 evenly spaced x values; for an x range of 0 to 8 the
            ' step is 0.16. change_string swaps the number's text in for " X ", and valexp
            ' evaluates the result.
            For j = 0 To ncomp - 1
                If divcolor = 1 Then
                    mypen.Color = gr_color(j Mod 16)
                Else
                    mypen.Color = g_color(0)
                End If

                expr1 = expr(j)

                ix = " X "
                mytmp = (max_value(0) - min_value(0)) / 50
                x = min_value(0)
                Dim str1 As String

                str1 = change_string(expr1, ix, " " & Format(x) & " ")
                yy = valexp(0, str1)

                For i = 1 To 50

                    val = min_value(0) + mytmp * i
                    str1 = change_string(expr1, ix, " " & Format(val) & " ")
                    y = valexp(0, str1)

                    x1 = 100 + (x - min_value(0)) / (max_value(0) - min_value(0)) * 750
                    yy1 = 900 - (yy - min_value(1)) / (max_value(1) - min_value(1)) * 800

                    x2 = 100 + (val - min_value(0)) / (max_value(0) - min_value(0)) * 750
                    y2 = 900 - (y - min_value(1)) / (max_value(1) - min_value(1)) * 800

                    ' A segment is drawn only if both of its endpoints lie inside the 100–850 by
                    ' 100–900 box. Segments that leave the box are dropped whole, not clipped.
                    If x1 >= 100 And x1 <= 850 And yy1 >= 100 And yy1 <= 900 Then
                        If x2 >= 100 And x2 <= 850 And y2 >= 100 And y2 <= 900 Then
                            mygx1 = x1 * xratio
                            mygy1 = yy1 * yratio
                            mygx2 = x2 * xratio
                            mygy2 = y2 * yratio
                            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        End If
                    End If
                    ' The current point becomes the start of the next segment, so each x is
                    ' evaluated only once.
                    x = val
                    yy = y
                Next 
            Next

        End If

        'コメントの書き込み
        If graph_notes = 1 Then
            ' Legend entries begin at logical (870, 100) and are spaced 50 × 350 / pctGraph.Height
            ' units apart. For example, a height of 700 gives 25 units, so the spacing shrinks as
            ' the picture box grows.
            gexpx = 850
            gexpy = 100

            '点のプロット
            Dim col2 As Integer
            For i = 0 To nrow - 1
                x = gexpx + 20
                y = gexpy + (50 * i * 350) / pctGraph.Height
                mygx = x * xratio
                mygy = y * yratio
                mybrush.Color = gr_color(i Mod 16)
                mypen.Color = gr_color(i Mod 16)

                '円、三角、四角の描画
                If shepard = 1 Then
                    If i = 0 Then
                        plotpoint(0, mygx, mygy)
                    Else
                        plotpoint(5, mygx, mygy)
                    End If
                Else
                    plotpoint(i, mygx, mygy)
                End If
                mygx = (gexpx + 35) * xratio
                mygy = ((gexpy + (50 * i * 350) / pctGraph.Height) * yratio) - myfont.Height / 2
                ' The legend text uses mysbrush rather than the per-group mybrush set above.
                gimage.DrawString(delniko(str_comment(i)), myfont, mysbrush, mygx, mygy)
            Next
        End If

        'コメントの書き込み
        If graph_comment <> "" Then

            mybrush.Color = g_color(0)

            ' The caption is centred on x = 500 by subtracting half its measured width, and drawn
            ' at y = 950 below the plot.
            x = 500
            y = 950
            mybrush.Color = g_color(0)
            Dim valx As Single
            valx = CSng(gtextwidth(graph_comment, myfont.Size) / 2)
            mygx = x * xratio - valx
            mygy = y * yratio
            gimage.DrawString(graph_comment, myfont, mybrush, mygx, mygy)

            graph_comment = ""
        End If

        mypen.Color = Color.Black
        disp_mscat_func = 0
        Exit Function
' Reached both through On Error and through the explicit GoTo jumps after failed sort or scale
' calls.
ERR1: 
        flag = 1
        g_message = "多重散布図・関数の描画に問題があります。(disp_mscat_func)"
        disp_mscat_func = flag
		
	End Function
	
	''' <summary>
	''' Returns 0 after drawing, or 1 with g_message set on a runtime error. Unlike disp_mscat_func,
	''' it plots every row with no "#" filtering, and its plot band is 800 units wide (100 to 900).
	''' </summary>
	Private Function disp_mscat_cranim() As Integer
		On Error GoTo ERR1
		
		Dim i, flag, col, col2, ncol As Integer
		Dim x, y, yy As Double
		Dim label(1) As String
		Dim ixy(1) As Integer
		Dim ncomp As Integer
		Dim mystr As String
		Dim min_value(1) As Double
		Dim max_value(1) As Double
		Dim div_value(1) As Double
		Dim num_of_divisions(1) As Integer
		Dim indx_x As Integer
		Dim indx_y As Integer
		Dim indx As Integer
		Dim m_bexp, gexpy As Double
		
		' Only the first graph_integer(0) names in label are tested. Rows matching "Text" get
		' category 0 and rows matching "Word" get category 1, while unmatched rows keep the
		' default 0.
		ncomp = graph_integer(0)
		label(0) = "Text"
		label(1) = "Word"
		ReDim ixy(g_resgraphrow - 1)
		For i = 1 To g_resgraphrow
			For col = 0 To ncomp - 1
				If CStr(g_resgraphdata(i, 1)) = label(col) Then
					ixy(i - 1) = col
				End If
			Next 
		Next 
		ReDim min_value(1)
		ReDim max_value(1)
		ReDim div_value(1)
		ReDim num_of_divisions(1)
		' graph_integer(1) selects a symmetric range with unit ticks: 1 gives ±2, 0 gives ±3, and
		' 2 gives ±|graph_integer(2)|.
		If graph_integer(1) = 1 Then
			min_value(0) = -2
			min_value(1) = -2
			max_value(0) = 2
			max_value(1) = 2
			div_value(0) = 1
			div_value(1) = 1
			num_of_divisions(0) = 4
			num_of_divisions(1) = 4
			' indx_x is the middle tick, which is the value 0 for these symmetric ranges. Example:
			' ±3 has 6 divisions, so indx_x = 3 and -3 + 3 × 1 = 0; that label is skipped below so
			' it does not collide with the horizontal axis.
			indx_x = num_of_divisions(1) / 2
		ElseIf graph_integer(1) = 0 Then 
			min_value(0) = -3
			min_value(1) = -3
			max_value(0) = 3
			max_value(1) = 3
			div_value(0) = 1
			div_value(1) = 1
			num_of_divisions(0) = 6
			num_of_divisions(1) = 6
			indx_x = num_of_divisions(1) / 2
		ElseIf graph_integer(1) = 2 Then 
			min_value(0) = - System.Math.Abs(graph_integer(2))
			min_value(1) = - System.Math.Abs(graph_integer(2))
			max_value(0) = System.Math.Abs(graph_integer(2))
			max_value(1) = System.Math.Abs(graph_integer(2))
			div_value(0) = 1
			div_value(1) = 1
			num_of_divisions(0) = 2 * System.Math.Abs(graph_integer(2))
			num_of_divisions(1) = 2 * System.Math.Abs(graph_integer(2))
			indx_x = num_of_divisions(1) / 2
			' Once mode 2 has used graph_integer(2), it is reset to 0.
			graph_integer(2) = 0
		End If
		Dim axis_point(1) As Double
		Dim axis_indx(1) As Integer
		' Both axes are fixed at 500 because every range here is symmetric. For example, 0 on -3
		' to 3 maps to 100 + 0.5 × 800 = 500.
		axis_point(0) = 500
		axis_point(1) = 500
		
		mybrush.Color = g_color(0)
		' The two heading strings are drawn near the top-left corner before any points.
		gimage.DrawString(graph_string(0), myfont, mybrush, 20 * xratio, 20 * yratio)
		gimage.DrawString(graph_string(1), myfont, mybrush, 20 * xratio, 50 * yratio)
		
		For i = 0 To g_resgraphrow - 1
			mybrush.Color = gr_color(ixy(i) Mod 16)
			mypen.Color = gr_color(ixy(i) Mod 16)
			
			x = 100 + (g_resgraphdata(i + 1, 2) - min_value(0)) / (max_value(0) - min_value(0)) * 800
			y = 900 - (g_resgraphdata(i + 1, 3) - min_value(1)) / (max_value(1) - min_value(1)) * 800
			plotpoint(ixy(i), x * xratio, y * yratio)
		Next 
		mybrush.Color = g_color(0)
		If graph_label = 1 Then
			For i = 0 To g_resgraphrow - 1
				x = 100 + (g_resgraphdata(i + 1, 2) - min_value(0)) / (max_value(0) - min_value(0)) * 800
				y = 900 - (g_resgraphdata(i + 1, 3) - min_value(1)) / (max_value(1) - min_value(1)) * 800
				mygx = (x + 3) * xratio
				mygy = (y + 3) * yratio
				gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mybrush, mygx, mygy)
			Next 
		End If
		mypen.Color = g_color(0)
		mybrush.Color = g_color(0)
		mygx1 = 50 * xratio
		mygy1 = axis_point(1) * yratio
		mygx2 = 950 * xratio
		mygy2 = axis_point(1) * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		mygx1 = axis_point(0) * xratio
		mygy1 = 50 * yratio
		mygx2 = axis_point(0) * xratio
		mygy2 = 950 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		mystr = repdecimal(div_value(0))
		For i = 0 To num_of_divisions(0)
			x = 100 + (i * 800) / num_of_divisions(0)
			mygx1 = x * xratio
			mygy1 = axis_point(1) * yratio
			mygx2 = x * xratio
			mygy2 = (axis_point(1) + 10) * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			mygx = (x + 5) * xratio
			mygy = (axis_point(1) + 15) * yratio
			gimage.DrawString(Format(min_value(0) + div_value(0) * i, mystr), myfont, mybrush, mygx, mygy)
		Next 
		mystr = repdecimal(div_value(1))
		For i = 0 To num_of_divisions(1)
			y = 900 - (i * 800) / num_of_divisions(1)
			mygx1 = axis_point(0) * xratio
			mygy1 = y * yratio
			mygx2 = (axis_point(0) - 10) * xratio
			mygy2 = y * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			x = axis_point(0) - 22
			m_bexp = gtextwidth(Format(min_value(1) + div_value(1) * i, mystr), myfont.Size)
			gexpy = myfont.Height / 2
			If i <> indx_x Then
				mygx = x * xratio - m_bexp
				mygy = y * yratio - gexpy
				gimage.DrawString(Format(min_value(1) + div_value(1) * i, mystr), myfont, mybrush, mygx, mygy)
			End If
		Next 
		mybrush.Color = Color.Black
		mypen.Color = Color.Black
		disp_mscat_cranim = 0
		Exit Function
' Any runtime error in the drawing above lands here and returns 1.
ERR1: 
		flag = 1
		g_message = "多重散布図の描画に問題があります。(disp_mscat_cranim)"
		disp_mscat_cranim = flag
		
	End Function
End Class
