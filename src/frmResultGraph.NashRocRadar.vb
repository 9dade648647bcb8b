' Draws three chart kinds onto the shared gimage surface: equilibrium line segments on the unit
' square, ROC step curves, and a radar chart. Each routine works in a logical 1000-by-1000 space
' and scales x by xratio and y by yratio before every DrawLine or DrawString call. The first two
' map a unit value v to x = 100 + v*800 and y = 900 - v*800, so the plot spans 100..900 with y
' growing upward. Input comes from the shared g_resgraphdata grid, where row 0 supplies series
' names for the ROC and radar legends, together with the form-level pen, brushes, font and the
' graph_point and graph_notes flags. Each function returns 0 on success; on a runtime error it
' returns 1 and puts a message in g_message.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Reads up to three equilibrium segments from row 1 and up to three player segments from row 2
	''' of g_resgraphdata, each as four values (x1, y1, x2, y2) in 0..1. It then draws the frame,
	''' the axes, optional threshold ticks and the segments. A count above 3 overflows the (2,3)
	''' arrays and lands in the error handler.
	''' </summary>
	Private Function disp_Nash22() As Integer
		Dim i, j As Integer
		Dim roc_textw, roc_texth, roc_tx, roc_ty As Double
		Dim roc_v, roc_w, roc_x, roc_y As Double
		Dim g_rownum, g_colnum As Integer
		Dim nash(2, 3) As Double
		Dim player(2, 3) As Double

		On Error GoTo err_Renamed

		' Column 1 of rows 1 and 2 holds the segment counts. Segment i occupies columns 4i+2 to
		' 4i+5; for example, the second segment (i=1) reads columns 6..9.
		g_rownum = g_resgraphdata(1, 1) '行数取得
		g_colnum = g_resgraphdata(2, 1) '列数取得
		Dim roc_base_nash As Double
		Dim roc_base_player As Double = -100
		roc_base_nash = -100

		For i = 0 To g_rownum - 1
			For j = 0 To 3
				nash(i, j) = g_resgraphdata(1, 4 * i + 2 + j)
			Next
		Next i
		For i = 0 To g_colnum - 1
			For j = 0 To 3
				player(i, j) = g_resgraphdata(2, 4 * i + 2 + j)
			Next
		Next i
		' The -100 defaults are replaced here by g_double(0) and g_double(1). A value outside the
		' open range (0,1) suppresses its tick and label below.
		roc_base_nash = g_double(0)
		roc_base_player = g_double(1)
		mypen.Width = 1
		' ４角形の描画()
		mybrush.Color = Main.g_color(0)
		mypen.Color = Main.g_color(8)

		' Top and right edges of the unit square are drawn in g_color(8); the left and bottom
		' edges come from the longer axis lines that follow.
		mygx1 = 100 * xratio
		mygy1 = 100 * yratio
		mygx2 = 900 * xratio
		mygy2 = 100 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		mygx1 = 900 * xratio
		mygy1 = 100 * yratio
		mygx2 = 900 * xratio
		mygy2 = 900 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		mypen.Color = Main.g_color(0)
		'横軸目盛の描画 (文字ラベル)
		mygx1 = 50 * xratio
		mygy1 = 900 * yratio
		mygx2 = 950 * xratio
		mygy2 = 900 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		' The "1" is centred under x=900, while "0" is right-aligned just left of the origin.
		mygx = 900 * xratio - gtextwidth("1", myfont.Size) / 2
		mygy = 915 * yratio
		gimage.DrawString("1", myfont, mysbrush, mygx, mygy)
		mygx = 85 * xratio - gtextwidth("0", myfont.Size)
		mygy = 915 * yratio
		gimage.DrawString("0", myfont, mysbrush, mygx, mygy)
		'小数点の描画()
		'第１象限(右上)
		If roc_base_nash > 0 And roc_base_nash < 1 Then
			' Threshold tick on the x axis. For example, g_double(0)=0.25 gives x = 100 + 0.25*800
			' = 300, a 10-unit tick down to 910 and a centred "0.250" label.
			roc_v = 100 + roc_base_nash * 800
			roc_w = 900
			roc_x = 100 + roc_base_nash * 800
			roc_y = 910
			mygx1 = roc_v * xratio
			mygy1 = roc_w * yratio
			mygx2 = roc_x * xratio
			mygy2 = roc_y * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			roc_textw = gtextwidth(Format(roc_base_nash, "0.000"), myfont.Size) / 2
			roc_tx = 100 + roc_base_nash * 800
			roc_ty = 915
			mygx = roc_tx * xratio - roc_textw
			mygy = roc_ty * yratio
			gimage.DrawString(Format(roc_base_nash, "0.000"), myfont, mysbrush, mygx, mygy)
		End If
		'縦軸目盛の描画(文字ラベル)
		mygx1 = 100 * xratio
		mygy1 = 50 * yratio
		mygx2 = 100 * xratio
		mygy2 = 950 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		mygx = 85 * xratio - gtextwidth("1", myfont.Size)
		mygy = 100 * yratio - myfont.Height / 2
		gimage.DrawString("1", myfont, mysbrush, mygx, mygy)
		'縦軸小数点の描画()
		'第２象限(左上)
		If roc_base_player > 0 And roc_base_player < 1 Then
			' Threshold tick on the y axis. For example, 0.25 gives y = 900 - 200 = 700; the tick
			' runs left to x=90, and the label is right-aligned at 85 and centred vertically.
			roc_v = 100
			roc_w = 900 - roc_base_player * 800
			roc_x = 90
			roc_y = 900 - roc_base_player * 800
			mygx1 = roc_v * xratio
			mygy1 = roc_w * yratio
			mygx2 = roc_x * xratio
			mygy2 = roc_y * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			roc_tx = 85
			roc_ty = 900 - roc_base_player * 800
			roc_textw = gtextwidth(Format(roc_base_player, "0.000"), myfont.Size)
			roc_texth = myfont.Height / 2
			mygx = roc_tx * xratio - roc_textw
			mygy = roc_ty * yratio - roc_texth
			gimage.DrawString(Format(roc_base_player, "0.000"), myfont, mysbrush, mygx, mygy)
		End If

		' Segments are drawn at width 3, thicker than the frame. Because y is inverted, a value of
		' 1 sits on the top edge at 100.
		mypen.Width = 3
		'均衡戦略描画
		'青
		mypen.Color = Main.g_color(9)
		For i = 0 To g_rownum - 1
			'始点座標
			roc_v = 100 + nash(i, 0) * 800
			roc_w = 900 - nash(i, 1) * 800
			'終点
			roc_x = 100 + nash(i, 2) * 800
			roc_y = 900 - nash(i, 3) * 800
			mygx1 = roc_v * xratio
			mygy1 = roc_w * yratio
			mygx2 = roc_x * xratio
			mygy2 = roc_y * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		Next i
		'グレー
		mypen.Color = Main.g_color(10)
		For i = 0 To g_colnum - 1
			'始点座標
			roc_v = 100 + player(i, 0) * 800
			roc_w = 900 - player(i, 1) * 800
			'終点
			roc_x = 100 + player(i, 2) * 800
			roc_y = 900 - player(i, 3) * 800
			mygx1 = roc_v * xratio
			mygy1 = roc_w * yratio
			mygx2 = roc_x * xratio
			mygy2 = roc_y * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		Next i

		' Without this exit, a successful run would fall into the handler and return 1.
		Exit Function 'エラー処理を迂回
err_Renamed: 'エラー処理ルーチン
		disp_Nash22 = 1
		g_message = "均衡線の描画に問題があります。(disp_Nash22)"
	End Function


	''' <summary>
	''' Draws one ROC curve per group of three columns, each as a staircase from (0,0) through the
	''' data points to (1,1). It then draws the diagonal, both axes with 0.1 ticks and an optional
	''' legend.
	''' </summary>
	Private Function disp_ROC() As Integer
		'ROC曲線描画ファンクション

		Dim i, j, k As Integer
		Dim roc_v, roc_w, roc_x, roc_y As Double
		Dim g_remainder As Integer
		Dim roc_realrow(), roc_real As Integer
		Dim roc_expy As Double
		Dim roc_texth, roc_textw As Single
		Dim roc_data(,) As Double

		On Error GoTo err_Renamed

		' Each strategy uses three columns: 3i+1 for the name and the presence test, 3i+2 for Y
		' and 3i+3 for X. Leftover columns that do not make a full group are dropped by the
		' integer division.
		g_remainder = g_resgraphcol \ 3 '戦略の個数
		ReDim roc_realrow(g_remainder - 1) 'データ件数

		'実データ格納 (ゼロ点の初期設定も)
		For i = 0 To g_remainder - 1
			' Counts consecutive non-empty cells from row 0 downward and stops at the first empty
			' one, so a gap ends that strategy's data.
			roc_real = 0
			For j = 0 To g_resgraphrow - 1
				If CStr(g_resgraphdata(j, 3 * i + 1)) <> "" Then
					roc_real += 1
				Else
					Exit For
				End If
			Next j
			roc_realrow(i) = roc_real
		Next i

		'データ格納
		For i = 0 To g_remainder - 1
			' Holds count+2 points. Index 0 is set to (0,0) and index count+1 to (1,1), so every
			' curve is anchored at both corners.
			ReDim roc_data(roc_realrow(i) + 1, 1) '0から(件数+1)まで格納
			'ゼロ点の格納
			roc_data(0, 0) = 0
			roc_data(0, 1) = 0
			For j = 0 To roc_realrow(i) - 1
				'X座標
				roc_data(j + 1, 0) = g_resgraphdata(j + 1, 3 * i + 3)
				'Y座標
				roc_data(j + 1, 1) = g_resgraphdata(j + 1, 3 * i + 2)
			Next j
			'最終データ
			roc_data(roc_realrow(i) + 1, 0) = 1
			roc_data(roc_realrow(i) + 1, 1) = 1

			'データをもとに描画
			mypen.Color = gr_color(i Mod 16)
			mybrush.Color = gr_color(i Mod 16)
			For j = 0 To roc_realrow(i)
				' When both coordinates change, the step is drawn as a horizontal run at the old Y
				' followed by a vertical run at the new X. For example, (0.2,0.3) to (0.5,0.6)
				' becomes (260,660)-(500,660), then (500,660)-(500,420). Otherwise a single line
				' is drawn.
				If roc_data(j, 0) <> roc_data(j + 1, 0) And roc_data(j, 1) <> roc_data(j + 1, 1) Then
					'線の描画 (傾きがある場合, L型に変更)

					roc_v = 100 + roc_data(j, 0) * 800
					roc_w = 900 - roc_data(j, 1) * 800
					roc_x = 100 + roc_data(j + 1, 0) * 800
					roc_y = 900 - roc_data(j, 1) * 800
					mygx1 = roc_v * xratio
					mygy1 = roc_w * yratio
					mygx2 = roc_x * xratio
					mygy2 = roc_y * yratio
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

					roc_v = 100 + roc_data(j + 1, 0) * 800
					roc_w = 900 - roc_data(j, 1) * 800
					roc_x = 100 + roc_data(j + 1, 0) * 800
					roc_y = 900 - roc_data(j + 1, 1) * 800
					mygx1 = roc_v * xratio
					mygy1 = roc_w * yratio
					mygx2 = roc_x * xratio
					mygy2 = roc_y * yratio
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				Else
					'    線の描画 (傾きがない場合, 直線)
					roc_v = 100 + roc_data(j, 0) * 800
					roc_w = 900 - roc_data(j, 1) * 800
					roc_x = 100 + roc_data(j + 1, 0) * 800
					roc_y = 900 - roc_data(j + 1, 1) * 800
					mygx1 = roc_v * xratio
					mygy1 = roc_w * yratio
					mygx2 = roc_x * xratio
					mygy2 = roc_y * yratio
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				End If

			Next j
			' Markers go only on the stored data points, not on the added (0,0) and (1,1) anchors.
			If graph_point = 1 Then 'プロット点描画チェック時
				For j = 0 To roc_realrow(i) - 1
					'点の描画
					roc_v = 100 + roc_data(j + 1, 0) * 800
					roc_w = 900 - roc_data(j + 1, 1) * 800
					mygx1 = roc_v * xratio
					mygy1 = roc_w * yratio
					plotpoint(i, mygx1, mygy1)
				Next j
			End If
		Next i

		'角枠の描画(グラフの左端にY軸、右端にX軸)
		mypen.Color = g_color(8) 'ライン、目盛ラインの色
		' Diagonal from (0,0) to (1,1), drawn in the frame colour.
		mygx1 = 100 * xratio
		mygy1 = 900 * yratio
		mygx2 = 900 * xratio
		mygy2 = 100 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		'横軸目盛の描画 (文字ラベル)
		mypen.Color = g_color(0)

		mypen.Color = g_color(0)
		mybrush.Color = g_color(0)
		mygx1 = 50 * xratio
		mygy1 = 900 * yratio
		mygx2 = 950 * xratio
		mygy2 = 900 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		'縦軸目盛の描画(文字ラベル)
		mygx1 = 100 * xratio
		mygy1 = 50 * yratio
		mygx2 = 100 * xratio
		mygy2 = 950 * yratio
		gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
		'目盛の描画
		k = 10
		roc_expy = 0.1
		For i = 0 To k
			roc_v = 100 + i * 800 / k
			roc_x = roc_v
			roc_w = 900
			roc_y = 910
			mygx1 = roc_v * xratio
			mygy1 = roc_w * yratio
			mygx2 = roc_x * xratio
			mygy2 = roc_y * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

			mygx = (roc_v + 5) * xratio
			mygy = 915 * yratio
			gimage.DrawString(Format(roc_expy * i, "0.0"), myfont, mybrush, mygx, mygy)
		Next i
		For i = 1 To k
			roc_w = 900 - i * 800 / k
			roc_v = 100
			roc_y = roc_w
			roc_x = 90
			mygx1 = roc_v * xratio
			mygy1 = roc_w * yratio
			mygx2 = roc_x * xratio
			mygy2 = roc_y * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			roc_v = 78
			roc_textw = gtextwidth(Format(roc_expy * i, "0.0"), myfont.Size)
			roc_w = 900 - i * 800 / k
			roc_texth = myfont.Height / 2
			mygx = roc_v * xratio - roc_textw
			mygy = roc_w * yratio - roc_texth
			gimage.DrawString(Format(roc_expy * i, "0.0"), myfont, mybrush, mygx, mygy)
		Next i
		If graph_notes = 1 Then
			For i = 0 To g_remainder - 1
				mypen.Width = 1
				mypen.Color = gr_color(i Mod 16)
				mybrush.Color = gr_color(i Mod 16)

				roc_v = 700
				' Legend rows start at y=400 and step by 50*350/pctGraph.Height logical units; for
				' example, 50 units when the picture box is 350 tall. Each name comes from row 0
				' of the strategy's first column.
				roc_w = 400 + 50 * i * 350 / pctGraph.Height
				roc_x = 770
				roc_y = roc_w
				mygx1 = roc_v * xratio
				mygy1 = roc_w * yratio
				mygx2 = roc_x * xratio
				mygy2 = mygy1
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				If graph_point = 1 Then 'プロット点描画チェック時
					plotpoint(i, (roc_v + roc_x) / 2 * xratio, roc_w * yratio)
				End If
				mygx = 780 * xratio
				mygy = mygy1 - myfont.Height / 2
				gimage.DrawString(g_resgraphdata(0, 3 * i + 1), myfont, mysbrush, mygx, mygy)
			Next i
			mypen.Width = 1
		End If
		Exit Function 'エラー処理を迂回
err_Renamed: 'エラー処理ルーチン
		disp_ROC = 1
		g_message = "ROC曲線の描画に問題があります。(disp_ROC)"
	End Function


	''' <summary>
	''' Draws a radar chart with one spoke per data row and one closed polygon per data column,
	''' centred horizontally at InitGWidth*xratio and vertically at 500 logical units.
	''' </summary>
	Private Function disp_raderchart() As Integer
		'レーダーチャート描画ファンクション
		Dim i, j, k As Integer
		Dim gmax, gmin As Double
		Dim rader_s, rader_t As Double
		Dim rader_v, rader_w, rader_x, rader_y As Double
		Dim g_rownum As Integer
		Dim rader_expy As Double
		Dim rader_a, rader_b, rader_c, rader_d As Double
		Dim rader_textn As String
		Dim rader_div As Integer
		Dim rader_pai As Double

		On Error GoTo err_Renamed

		rader_pai = 3.14159265358979

		'最大/最小値を見出す()
		For i = 0 To g_resgraphrow - 1
			If g_resgraphdata(i + 1, 1) <> "" Then
				gmax = g_resgraphdata(i + 1, 1)
				gmin = g_resgraphdata(i + 1, 1)
				Exit For
			End If
		Next i
		For j = 0 To g_resgraphcol - 1
			For i = 0 To g_resgraphrow - 1
				If g_resgraphdata(i + 1, j + 1) <> "" Then
					If gmax < g_resgraphdata(i + 1, j + 1) Then
						gmax = g_resgraphdata(i + 1, j + 1)
					End If
					If gmin > g_resgraphdata(i + 1, j + 1) Then
						gmin = g_resgraphdata(i + 1, j + 1)
					End If
				End If
			Next i
		Next j

		'軸の最大値・最小値を設定し、レーダーの最大値を設定する
		k = set_yaxis(gmin, gmax) '軸の最大値・最小値の設定
		If k = 1 Then
			GoTo err_Renamed
		End If
		'座標の位置を定める(相対値:最大500画素,直径:最大1000画素)
		rader_div = 350 's:500 px
		' k is the number of ring intervals, and rader_expy is the radius per ring within a
		' 350-unit radius. For example, yfirst 0, ylast 100 and ydiv 20 give k=5 rings 70 units
		' apart.
		k = Int((ylast - yfirst) / ydiv)
		rader_expy = rader_div / k '目盛の単位画素数
		' In mode 1, each spoke is scaled by its own column-1 value instead. The radius is 300
		' with two rings at 150 and 300, so the column-1 value lands on the outer ring, and the
		' rings are labelled with half of it and all of it.
		If graph_radermode = 1 Then '目盛を関係しない場合
			rader_div = 300 's:500 px
			k = 2 '度数のXの最大値
			rader_expy = rader_div / k '目盛の単位画素数
		End If
		'角度の単位を求める
		g_rownum = g_resgraphrow '軸の数
		' The first spoke points up (-π/2) because screen y grows downward; equal steps of 2π/rows
		' then run clockwise.
		rader_a = -rader_pai / 2 '最初の角度
		rader_b = 2 * rader_pai / g_rownum '角度の単位

		'補助線の描画
		mypen.Color = Color.Black
		mybrush.Color = Color.Black
		For i = 0 To g_rownum - 1
			rader_c = rader_a + rader_b * i
			'起点座標
			rader_v = 500
			rader_w = 500
			'終点
			rader_x = 500 + 430 * Math.Cos(rader_c)
			rader_y = 500 + 430 * Math.Sin(rader_c)
			' Horizontal offsets from the centre are scaled by yratio, like the vertical ones, so
			' the chart stays circular when xratio differs from yratio.
			mygx1 = InitGWidth * xratio + (rader_v - 500) * yratio
			mygy1 = rader_w * yratio
			mygx2 = InitGWidth * xratio + (rader_x - 500) * yratio
			mygy2 = rader_y * yratio
			gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
			'ラベルを表示する座標(終点)
			rader_x = 500 + 450 * Math.Cos(rader_c)
			rader_y = 500 + 450 * Math.Sin(rader_c)
			mygx2 = InitGWidth * xratio + (rader_x - 500) * yratio
			mygy2 = rader_y * yratio
			'軸ラベルの位置を修正(文字位置は起点)
			If rader_c >= -rader_pai / 2 And rader_c < rader_pai / 2 Then
				mygx = mygx2 + 5
				mygy = mygy2 - myfont.Height / 2
				gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mybrush, mygx, mygy) '起点
			Else
				mygx = mygx2 - gtextwidth(g_resgraphdata(i + 1, 0), myfont.Size) - 5
				mygy = mygy2 - myfont.Height / 2
				gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mybrush, mygx, mygy) '終点
			End If

			'補助線上の数字と目盛
			For j = 0 To k - 1
				'起点座標
				rader_v = 500 + rader_expy * (j + 1) * Math.Cos(rader_c) + 10 * Math.Cos(rader_c - rader_pai / 2)
				rader_w = 500 + rader_expy * (j + 1) * Math.Sin(rader_c) + 10 * Math.Sin(rader_c - rader_pai / 2)
				'終点
				rader_x = 500 + rader_expy * (j + 1) * Math.Cos(rader_c) + 10 * Math.Cos(rader_c + rader_pai / 2)
				rader_y = 500 + rader_expy * (j + 1) * Math.Sin(rader_c) + 10 * Math.Sin(rader_c + rader_pai / 2)
				mygx1 = InitGWidth * xratio + (rader_v - 500) * yratio
				mygy1 = rader_w * yratio
				mygx2 = InitGWidth * xratio + (rader_x - 500) * yratio
				mygy2 = rader_y * yratio
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				'描画処理前に数字の座標を求める
				If graph_radermode = 0 Then
					If i = 0 Then
						rader_x = 500 + rader_expy * (j + 1) * Math.Cos(rader_c)
						rader_y = 500 + rader_expy * (j + 1) * Math.Sin(rader_c)
						mygx2 = InitGWidth * xratio + (rader_x - 500) * yratio
						mygy2 = rader_y * yratio
						rader_textn = Format(yfirst + ydiv * (j + 1))
						mygx = mygx2 + 8
						mygy = mygy2 - myfont.Height / 2
						gimage.DrawString(rader_textn, myfont, mybrush, mygx, mygy)
					End If
				Else
					'描画処理前に数字の座標を求める
					rader_x = 500 + rader_expy * (j + 1) * Math.Cos(rader_c)
					rader_y = 500 + rader_expy * (j + 1) * Math.Sin(rader_c)
					mygx2 = InitGWidth * xratio + (rader_x - 500) * yratio
					mygy2 = rader_y * yratio
					rader_textn = Format(Val(g_resgraphdata(i + 1, 1)) / 2 * (j + 1))
					' The label offset is chosen from the spoke's angle range, placing the number
					' to the right or left of the spoke and above, beside or below the ring.
					If rader_c >= -0.5 * rader_pai And rader_c < -0.25 * rader_pai Then
						mygx = mygx2 + 8
						mygy = mygy2 - myfont.Height / 2
					ElseIf rader_c >= -0.25 * rader_pai And rader_c < 0 Then
						mygx = mygx2 + 8
						mygy = mygy2
					ElseIf rader_c >= 0 And rader_c < 0.25 * rader_pai Then
						mygx = mygx2 + 8
						mygy = mygy2 - myfont.Height
					ElseIf rader_c >= 0.25 * rader_pai And rader_c < 0.5 * rader_pai Then
						mygx = mygx2 + 8
						mygy = mygy2 - myfont.Height / 2
					ElseIf rader_c >= 0.5 * rader_pai And rader_c < 0.75 * rader_pai Then
						mygx = mygx2 - gtextwidth(rader_textn, myfont.Size) - 8
						mygy = mygy2 - myfont.Height / 2
					ElseIf rader_c >= 0.75 And rader_c < rader_pai Then
						mygx = mygx2 - gtextwidth(rader_textn, myfont.Size) - 8
						mygy = mygy2 - myfont.Height
					ElseIf rader_c >= rader_pai And rader_c < 1.25 * rader_pai Then
						mygx = mygx2 - gtextwidth(rader_textn, myfont.Size) - 8
						mygy = mygy2
					ElseIf rader_c >= 1.25 * rader_pai And rader_c < 1.5 * rader_pai Then
						mygx = mygx2 - gtextwidth(rader_textn, myfont.Size) - 8
						mygy = mygy2 - myfont.Height / 2
					End If
					gimage.DrawString(rader_textn, myfont, mybrush, mygx, mygy) '目盛
				End If
			Next j
		Next i

		'レーダーチャート軸上の描画
		Dim bsen(1) As Single

		' Dash pattern of 4 on and 4 off, in pen widths, used for the first series.
		bsen(0) = 4
		bsen(1) = 4
		' Each column j+1 is one series. The edge from spoke i goes to spoke (i+1) Mod rows, so
		' the last spoke joins back to the first and closes the polygon.
		For j = 0 To g_resgraphcol - 1
			For i = 0 To g_rownum - 1

				'色の選択()
				mypen.Color = gr_color(j Mod 16)
				If j = 0 Then
					mypen.DashPattern = bsen '境界線以外は基本点線
				Else
					mypen.DashStyle = Drawing2D.DashStyle.Solid
				End If
				'相対値を求める(位置を決定)
				If graph_radermode = 0 Then
					'（折線グラフ以外）
					rader_s = (Val(g_resgraphdata(i + 1, j + 1)) - yfirst) / (ylast - yfirst)
					rader_t = (Val(g_resgraphdata(((i + 1) Mod g_rownum) + 1, j + 1)) - yfirst) / (ylast - yfirst)
				Else
					'（折線グラフの場合）
					rader_s = Val(g_resgraphdata(i + 1, j + 1)) / Val(g_resgraphdata(i + 1, 1))
					rader_t = Val(g_resgraphdata(((i + 1) Mod g_rownum) + 1, j + 1)) / Val(g_resgraphdata(((i + 1) Mod g_rownum) + 1, 1))
				End If

				'角度を求める
				rader_c = rader_a + rader_b * i
				rader_d = rader_a + rader_b * (i + 1)
				'X軸の座標を求める
				'始点座標
				rader_v = 500 + rader_div * rader_s * Math.Cos(rader_c)
				rader_w = 500 + rader_div * rader_s * Math.Sin(rader_c)
				'終点(分割後)
				rader_x = 500 + rader_div * rader_t * Math.Cos(rader_d)
				rader_y = 500 + rader_div * rader_t * Math.Sin(rader_d)
				mygx1 = InitGWidth * xratio + (rader_v - 500) * yratio
				mygy1 = rader_w * yratio
				mygx2 = InitGWidth * xratio + (rader_x - 500) * yratio
				mygy2 = rader_y * yratio
				' An edge is drawn only when both of its ends hold a value, and a marker only
				' where its start does, so empty cells are not plotted as zero.
				If g_resgraphdata(i + 1, j + 1) <> "" And g_resgraphdata(((i + 1) Mod g_rownum) + 1, j + 1) <> "" Then
					gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				End If
				If graph_point = 1 Then
					If g_resgraphdata(i + 1, j + 1) <> "" Then
						plotpoint(j, mygx1, mygy1) 'プロット点の描画
					End If
				End If 'プロット点描画チェック時
			Next i
		Next j
		'最後に凡例の描画()
		Dim rader_sp As Integer


		If graph_notes = 1 Then '凡例描画チェック時
			' The legend starts at (800,100) in logical units, uses the same row spacing as the
			' ROC legend, and reuses the first-series dash pattern for its sample line.
			gexpx = 800
			gexpy = 100
			'500画素×500画素
			For rader_sp = 0 To g_resgraphcol - 1
				mypen.Width = 1
				'色の選択()
				mypen.Color = gr_color(rader_sp Mod 16)
				If rader_sp = 0 Then
					mypen.DashPattern = bsen '境界線以外は基本点線
				Else
					mypen.DashStyle = Drawing2D.DashStyle.Solid
				End If
				mybrush.Color = gr_color(rader_sp Mod 16)

				rader_v = gexpx
				rader_w = gexpy + 50 * rader_sp * 350 / pctGraph.Height
				rader_x = gexpx + 35
				rader_y = rader_w

				mygx1 = rader_v * xratio
				mygy1 = rader_w * yratio
				mygx2 = rader_x * xratio
				mygy2 = mygy1
				gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
				If graph_point = 1 Then 'プロット点描画チェック時
					plotpoint(rader_sp, (mygx1 + mygx2) / 2, mygy1)
				End If
				mygx = (gexpx + 45) * xratio
				mygy = (gexpy + 50 * rader_sp * 350 / pctGraph.Height) * yratio - myfont.Height / 2
				gimage.DrawString(g_resgraphdata(0, rader_sp + 1), myfont, mysbrush, mygx, mygy)
			Next rader_sp '凡例の表示はここまで
		End If
		' mypen is shared with the other drawing routines, so the dashed style set above is
		' cleared before returning.
		mypen.DashStyle = Drawing2D.DashStyle.Solid
		Exit Function 'エラー処理を迂回
err_Renamed: 'エラー処理ルーチン
		disp_raderchart = 1
		g_message = "レーダーチャートの描画に問題があります。(disp_raderchart)"
	End Function


End Class
